' Edits, displays and searches email-sending configuration records through the gen_envioCorreo
' data class, and reports saves and searches to a host grid through OnActualizaGrilla. s_enlazar
' loads a record by id, fills the controls and picks the form state. s_cambiarEstadoControles then
' styles and shows controls for that state (edit, consult or search). imbGuardar_Click either
' saves through s_guardarFormulario or sends the filter from f_str_obtenerFiltro to the grid. The
' case dropdown is built from enu_casoEnvioCorreo, and the stored code joins the case's 1-based
' position and the template text as "position_template". The selected case decides which count
' fields are shown and whether the document lookups are disabled, and s_enlazar,
' s_cambiarEstadoControles and the dropdown handler each apply that rule.
Imports System.Data.Common
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_gen_envioCorreo
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Set only by s_enlazar from Aplicacion.f_bol_registroEditable. When False, s_enlazar shows
    ''' the auxiliary display texts instead of lookup ids and forces the Consultar_Registro state.
    ''' As a plain instance field it is not kept across postbacks, so it is only meaningful inside
    ''' the s_enlazar call that sets it.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Métodos  E vento Page_Load y  Eventos de la Página"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels and dropdown items persist in view state. Running this on every postback would
        ' add the case options again; on the first load s_enlazar may have filled them already.
        If Not IsPostBack AndAlso drp_envioCorreo_codigo.Items.Count = 0 Then
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' Evento que se ejecuta cuando se ha hecho clic en la imagen para guardar el formulario
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Saving happens only in the edit and duplicate states. A click in the consult state does
        ' nothing.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Editar_Registro Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicar_Registro Then
            ' s_guardarFormulario throws when the data layer reports an error, so the grid refresh
            ' and the toolbar update below are skipped for a failed save.
            s_guardarFormulario()
            ' An empty argument with the "guardarRegistro" command tells the host that a record
            ' was stored rather than filtered.
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            ' Requires the master page to contain an UpdatePanel with the id upp_barra. If
            ' FindControl returns Nothing, the Update call throws.
            CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscar_Registro Then
            ' In the search state, the filter text itself travels as the command argument of
            ' "ActualizaGrilla".
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' Checking the box attaches the help-bubble scripts to the fields. Unchecking it removes the
    ''' ones that open the bubble.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked = True Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "Métodos Públicos"
    ' s_inicializarControles	
    '______________________________________________________________________________________
    ' DESCRIPCION:
    ' Inicializa textos, valores, caracteristicas propias de los controles del
    ' formulario, la primera vez que se crean.
    '______________________________________________________________________________________
    Public Sub s_inicializarControles()
        ' Labels are read from res_metadata either by key through f_str_textoDesdeArchivoRecurso
        ' or through the typed Resources class. Both give the same resource set.
        lbl_envioCorreo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_enviocorreo_enviocorreo")
        ' The blank first item means "no case". s_enlazar selects it for records with an empty
        ' code, and s_limpiarControles returns to it through Text = "".
        drp_envioCorreo_codigo.Items.Add(New ListItem(""))
        Dim indice As Integer = 0
        ' Each item's value is "position-name", with positions counted from 1 in the order
        ' GetNames returns (sorted by the constants' values). The third name becomes "3-" plus
        ' that name. s_enlazar and s_guardarFormulario depend on this same numbering, so adding or
        ' reordering enum members changes what stored codes mean.
        For Each caso As String In [Enum].GetNames(GetType(enu_casoEnvioCorreo))
            indice += 1
            drp_envioCorreo_codigo.Items.Add(New ListItem(indice & "-" & caso))
        Next
        lbl_envioCorreo_plantilla.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_enviocorreo_enviocorreo_plantilla")
        lbl_envioCorreo_codigo.Text = Resources.res_metadata.gen_enviocorreo_enviocorreo_codigo
        lbl_tabla.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_enviocorreo_tabla")
        lbl_cantidadCorreos.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_enviocorreo_enviocorreo_cantidadCorreos")
        lbl_tiempoXcorreos.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_enviocorreo_enviocorreo_tiempoXcorreos")
        lbl_cantidadReintento.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_enviocorreo_enviocorreo_cantidadReintento")
        lbl_estrategia.Text = Resources.res_metadata.gen_enviocorreo_estrategia
        lbl_adjuntarArchivo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_enviocorreo_enviocorreo_adjuntarArchivo")
        lbl_id_subtipoDocumento.Text = Resources.res_metadata.gen_enviocorreo_id_subtipodocumento
        lbl_id_estadoTipoDocumento.Text = Resources.res_metadata.gen_enviocorreo_id_estadotipodocumento
        lbl_id_reporte.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_enviocorreo_id_reporte")
        lbl_correoAdicional.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_envioCorreo_correoAdicional")
        lbl_plantillaAdjunto.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_envioCorreo_plantillaAdjunto")
        ' Heading of the validation summary that lists missing required fields.
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ' s_cambiarEstadoControles	
    '______________________________________________________________________________________
    ' DESCRIPCION: 
    '    Muestra los controles según el estado en que se encuentre el formulario
    '    y la grilla.
    '______________________________________________________________________________________
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base class runs its own state handling first, and the branches below then override
        ' the styling of this form's fields.
        MyBase.s_cambiarEstadoControles()

        ' Consult state: search-only range controls are hidden and every field gets the "_blo"
        ' variant of its CSS class. The lookups get "_blo" alone.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Consultar_Registro Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_envioCorreo.CssClass = "txt_formulario_blo"
            drp_envioCorreo_codigo.CssClass = "txt_formulario_blo"
            txt_envioCorreo_plantilla.CssClass = "txt_formulario_blo"
            txt_tabla.CssClass = "txt_formulario_blo"
            txt_cantidadCorreos.CssClass = "txt_entero_blo"
            txt_tiempoXcorreos.CssClass = "txt_entero_blo"
            txt_cantidadReintento.CssClass = "txt_entero_blo"
            txt_estrategia.CssClass = "txt_entero_blo"
            bus_subtipoDocumento.CssClass = "_blo"
            bus_estadoTipoDocumento.CssClass = "_blo"
            bus_reporte.CssClass = "_blo"
            txt_correoAdicional.CssClass = "txt_formulario_blo"
            txt_plantillaAdjunto.CssClass = "txt_formulario_blo"
            txt_adjuntarArchivo.CssClass = "txt_entero_blo"
        End If

        ' Search state: clearing first keeps the values of a previously shown record from turning
        ' into filter criteria. Every filter test in f_str_obtenerFiltro skips empty text.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscar_Registro Then
            s_limpiarControles()
            ' This shows all range controls. The lines below hide the three count fields and their
            ' ranges again, so only estrategia and adjuntarArchivo keep "from/to" boxes until a
            ' case containing "7" is picked in the dropdown handler.
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_envioCorreo.CssClass = "txt_formulario_bus"
            drp_envioCorreo_codigo.CssClass = "txt_formulario_bus"
            lbl_cantidadCorreos.Visible = False
            txt_cantidadCorreos.Visible = False
            lbl_tiempoXcorreos.Visible = False
            txt_tiempoXcorreos.Visible = False
            lbl_cantidadReintento.Visible = False
            txt_cantidadReintento.Visible = False
            lbl_cantidadCorreos_busA.Visible = False
            lbl_cantidadCorreos_busDesde.Visible = False
            txt_cantidadCorreos_bus.Visible = False
            lbl_tiempoXcorreos_busA.Visible = False
            lbl_tiempoXcorreos_busDesde.Visible = False
            txt_tiempoXcorreos_bus.Visible = False
            lbl_cantidadReintento_busA.Visible = False
            lbl_cantidadReintento_busDesde.Visible = False
            txt_cantidadReintento_bus.Visible = False
            txt_envioCorreo_plantilla.CssClass = "txt_formulario_bus"
            txt_tabla.CssClass = "txt_formulario_bus"
            txt_cantidadCorreos.CssClass = "txt_entero_bus"
            txt_tiempoXcorreos.CssClass = "txt_entero_bus"
            txt_cantidadReintento.CssClass = "txt_entero_bus"
            txt_estrategia.CssClass = "txt_entero_bus"
            bus_subtipoDocumento.CssClass = "_bus"
            bus_estadoTipoDocumento.CssClass = "_bus"
            bus_reporte.CssClass = "_bus"
            txt_correoAdicional.CssClass = "txt_formulario_bus"
            txt_plantillaAdjunto.CssClass = "txt_formulario_bus"
            txt_adjuntarArchivo.CssClass = "txt_formulario_bus"
        End If

        ' Edit and duplicate share one layout: search controls hidden, and CSS classes without the
        ' _blo or _bus suffix.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar_Registro Or Me.a_enu_estadoFormulario = enu_estadoFormulario.Editar_Registro Then
            '   Si se está duplicando o editando un registro
            s_ocultarControlesBusqueda()
            s_controlesEdicion()

            txt_envioCorreo.CssClass = "txt_formulario"
            drp_envioCorreo_codigo.CssClass = "txt_formulario"
            txt_envioCorreo_plantilla.CssClass = "txt_formulario"
            txt_tabla.CssClass = "txt_formulario"
            txt_cantidadCorreos.CssClass = "txt_entero"
            txt_tiempoXcorreos.CssClass = "txt_entero"
            txt_cantidadReintento.CssClass = "txt_entero"
            txt_estrategia.CssClass = "txt_entero"
            bus_subtipoDocumento.CssClass = ""
            bus_estadoTipoDocumento.CssClass = ""
            bus_reporte.CssClass = ""
            txt_correoAdicional.CssClass = "txt_formulario"
            txt_plantillaAdjunto.CssClass = "txt_formulario"
            txt_adjuntarArchivo.CssClass = "txt_formulario"
            ' For cases whose value does not contain "7", the three count fields are hidden and
            ' set to 0. Because "0" is not empty, s_guardarFormulario then writes 0 to all three.
            ' A record with case "2-..." is saved with cantidadMensajes 0.
            If Not drp_envioCorreo_codigo.SelectedValue.Contains("7") Then
                lbl_cantidadCorreos.Visible = False
                txt_cantidadCorreos.Visible = False
                txt_cantidadCorreos.Text = 0
                lbl_tiempoXcorreos.Visible = False
                txt_tiempoXcorreos.Visible = False
                txt_tiempoXcorreos.Text = 0
                lbl_cantidadReintento.Visible = False
                txt_cantidadReintento.Visible = False
                txt_cantidadReintento.Text = 0
                If a_enu_estadoFormulario <> enu_estadoFormulario.Buscar_Registro Then

                    ' Hides the from/to controls of the three count fields together with the
                    ' fields themselves.
                    lbl_cantidadCorreos_busA.Visible = False
                    lbl_cantidadCorreos_busDesde.Visible = False
                    txt_cantidadCorreos_bus.Visible = False
                    lbl_tiempoXcorreos_busA.Visible = False
                    lbl_tiempoXcorreos_busDesde.Visible = False
                    txt_tiempoXcorreos_bus.Visible = False
                    lbl_cantidadReintento_busA.Visible = False
                    lbl_cantidadReintento_busDesde.Visible = False
                    txt_cantidadReintento_bus.Visible = False
                End If
            Else
                ' For a "7" case the fields are shown without resetting their text, so values
                ' loaded by s_enlazar remain.
                lbl_cantidadCorreos.Visible = True
                txt_cantidadCorreos.Visible = True
                lbl_tiempoXcorreos.Visible = True
                txt_tiempoXcorreos.Visible = True
                lbl_cantidadReintento.Visible = True
                txt_cantidadReintento.Visible = True
                ' The "from" label of cantidadReintento stays hidden here, as it also does in
                ' s_mostrarControlesBusqueda.
                lbl_cantidadReintento_busDesde.Visible = False
                If a_enu_estadoFormulario = enu_estadoFormulario.Buscar_Registro Then
                    lbl_cantidadReintento_busA.Visible = True
                    lbl_cantidadReintento_busDesde.Visible = True
                    txt_cantidadReintento_bus.Visible = True
                    lbl_tiempoXcorreos_busA.Visible = True
                    lbl_tiempoXcorreos_busDesde.Visible = True
                    txt_tiempoXcorreos_bus.Visible = True
                    lbl_cantidadCorreos_busA.Visible = True
                    lbl_cantidadCorreos_busDesde.Visible = True
                    txt_cantidadCorreos_bus.Visible = True
                End If
            End If
        End If
    End Sub

    ' s_limpiarControles	
    '______________________________________________________________________________________
    ' DESCRIPCION:
    ' Borra los valores de los controles del formulario 
    '______________________________________________________________________________________
    Public Overrides Sub s_limpiarControles()
        ' Returns every input to empty so the form can be used as a blank search. Lookups are
        ' reset through their own s_limpiar.
        txt_envioCorreo.Text = ""
        ' Setting Text on a list control selects the item with that value, here the blank "no
        ' case" item.
        drp_envioCorreo_codigo.Text = ""
        txt_envioCorreo_plantilla.Text = ""
        txt_tabla.Text = ""
        txt_cantidadCorreos.Text = ""
        txt_tiempoXcorreos.Text = ""
        txt_cantidadReintento.Text = ""
        txt_estrategia.Text = ""
        bus_subtipoDocumento.s_limpiar()
        bus_estadoTipoDocumento.s_limpiar()
        bus_reporte.s_limpiar()
        ' This control exposes its value through Texto, which every read and write of it in this
        ' form uses.
        txt_correoAdicional.Texto = ""
        txt_plantillaAdjunto.Text = ""
        txt_adjuntarArchivo.Text = ""
    End Sub

    ' Focus	
    '______________________________________________________________________________________
    ' DESCRIPCION:
    ' Pone el foco en el primer control del formulario.
    '______________________________________________________________________________________
    Public Overrides Sub Focus()
        ' The base focus logic runs first, then the first field of this form is focused by its
        ' client id.
        MyBase.Focus()
        SetFocus(txt_envioCorreo.ClientID)
    End Sub

    ' s_enlazar	
    '______________________________________________________________________________________
    ' DESCRIPCION:
    ' Trae los datos al formulario para visualizar o para editar 
    ' PARAMETROS:
    ' p_int_idRegistro: identificador del registro a mostrar
    '______________________________________________________________________________________
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of zero or below are ignored. The form then keeps whatever content and state it had.
        If p_int_idRegistro > 0 Then
            ' The data object is built with the record id and the current user. Its uid then
            ' decides whether the record may be edited.
            Dim objEnvioCorreo As New capadatos.samm_datos.gen_envioCorreo(p_int_idRegistro, web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = objEnvioCorreo.f_str_getUid
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "gen_envioCorreo")
            ' Only non-editable records load the auxiliary display texts, which are shown instead
            ' of lookup selections further down.
            If Not m_bol_registroEditable Then objEnvioCorreo.f_str_enlazarAuxiliares()
            txt_envioCorreo.Text = objEnvioCorreo.a_str_envioCorreo
            ' The page can open a record before this control's Page_Load fills the case list.
            If drp_envioCorreo_codigo.Items.Count = 0 Then s_inicializarControles()
            Dim indice As Integer = 0
            ' An empty stored code selects the blank item and leaves the template box empty.
            If objEnvioCorreo.a_str_envioCorreo_codigo = "" Then
                drp_envioCorreo_codigo.SelectedValue = ""
                txt_envioCorreo_plantilla.Text = ""
            Else
                ' Walks the case names with the same 1-based count as s_inicializarControles and
                ' selects the item whose position equals the code's prefix before "_". Code "3_x"
                ' selects "3-" plus the third name. A prefix beyond the count leaves the selection
                ' unchanged. The Integer-to-String comparison converts the prefix to a number, so
                ' a non-numeric prefix throws.
                For Each caso As String In [Enum].GetNames(GetType(enu_casoEnvioCorreo))
                    indice += 1
                    If indice = objEnvioCorreo.a_str_envioCorreo_codigo.Split("_")(0) Then
                        drp_envioCorreo_codigo.SelectedValue = indice & "-" & caso
                        Exit For
                    End If
                Next
                ' Everything after the first "_" comes back as the template, as the sender reads it.
                ' A saved "7_a_b" shows "a_b".
                txt_envioCorreo_plantilla.Text = objEnvioCorreo.a_str_envioCorreo_codigo.Substring(objEnvioCorreo.a_str_envioCorreo_codigo.IndexOf("_") + 1)
            End If

            txt_tabla.Text = objEnvioCorreo.a_str_tabla
            ' The integer properties are converted implicitly to the text of the boxes.
            txt_cantidadCorreos.Text = objEnvioCorreo.a_int_cantidadMensajes
            txt_tiempoXcorreos.Text = objEnvioCorreo.a_int_tiempo_por_mensajes
            txt_cantidadReintento.Text = objEnvioCorreo.a_int_cantidadReintento
            ' Cases whose value contains "2" or "3" disable the subtype and state lookups.
            ' drp_envioCorreo_codigo_SelectedIndexChanged applies the same rule, and the two must
            ' stay in step.
            If drp_envioCorreo_codigo.SelectedValue.Contains("2") Or drp_envioCorreo_codigo.SelectedValue.Contains("3") Then
                ' documento_estado y  documento_subtipo
                bus_subtipoDocumento.a_bol_deshabilitar = True
                bus_estadoTipoDocumento.a_bol_deshabilitar = True
            Else
                bus_subtipoDocumento.a_bol_deshabilitar = False
                bus_estadoTipoDocumento.a_bol_deshabilitar = False
            End If
            ' solo reportes
            If Not drp_envioCorreo_codigo.SelectedValue.Contains("7") Then
                ' Unlike s_cambiarEstadoControles and the dropdown handler, this hides the count
                ' fields without overwriting their loaded values.
                lbl_cantidadCorreos.Visible = False
                txt_cantidadCorreos.Visible = False
                lbl_tiempoXcorreos.Visible = False
                txt_tiempoXcorreos.Visible = False
                lbl_cantidadReintento.Visible = False
                txt_cantidadReintento.Visible = False
            Else
                lbl_cantidadCorreos.Visible = True
                txt_cantidadCorreos.Visible = True
                lbl_tiempoXcorreos.Visible = True
                txt_tiempoXcorreos.Visible = True
                lbl_cantidadReintento.Visible = True
                txt_cantidadReintento.Visible = True
            End If
            txt_estrategia.Text = objEnvioCorreo.a_int_estrategia
            txt_adjuntarArchivo.Text = objEnvioCorreo.a_int_adjuntarArchivo
            txt_correoAdicional.Texto = objEnvioCorreo.a_str_correoAdicional
            txt_plantillaAdjunto.Text = objEnvioCorreo.a_str_plantillaAdjunto

            ' For an editable record the lookups get the stored ids and an empty text. Otherwise
            ' only the auxiliary text is shown and no id is selected.
            If m_bol_registroEditable Then
                bus_subtipoDocumento.ValorSeleccionado = objEnvioCorreo.a_int_id_subtipoDocumento
                bus_subtipoDocumento.a_str_texto = ""
            Else
                bus_subtipoDocumento.a_str_texto = objEnvioCorreo.a_str_subtipoDocumento_aux
            End If
            If m_bol_registroEditable Then
                bus_estadoTipoDocumento.ValorSeleccionado = objEnvioCorreo.a_int_id_estadoTipoDocumento
                bus_estadoTipoDocumento.a_str_texto = ""
            Else
                bus_estadoTipoDocumento.a_str_texto = objEnvioCorreo.a_str_estadoTipoDocumento_aux
            End If
            If m_bol_registroEditable Then
                bus_reporte.ValorSeleccionado = objEnvioCorreo.a_int_id_reporte
                bus_reporte.a_str_texto = ""
            Else
                bus_reporte.a_str_texto = objEnvioCorreo.a_str_reporte_aux
            End If
            ' An editable record opens for editing only when the user holds the matching
            ' permission: create for id 0, edit for a positive id. Without that permission, or
            ' when the record is not editable, the form falls back to consultation.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Editar_Registro
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Editar_Registro
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Consultar_Registro
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.Consultar_Registro
            End If

        End If
    End Sub

    ' s_guardarFormulario	
    '______________________________________________________________________________________
    ' DESCRIPCION:
    ' Guarda el formulario en la Base de Datos 
    '______________________________________________________________________________________
    Public Sub s_guardarFormulario()
        '...Se crea un objeto y se recibe de la capa de controles
        Dim objEnvioCorreo As New capadatos.samm_datos.gen_envioCorreo(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        ' An empty result means the data layer accepted the insert or update. Any other text is
        ' its error message.
        Dim str_resultado As String = ""

        '...se llenan los atributos del objeto por medio de los controles
        objEnvioCorreo.a_str_envioCorreo = txt_envioCorreo.Text
        ' Stored code is the dropdown value's part before "-", then "_", then the template. Case
        ' "7-..." with template "abc" is stored as "7_abc", which s_enlazar splits back into the
        ' case and "abc".
        objEnvioCorreo.a_str_envioCorreo_codigo = drp_envioCorreo_codigo.SelectedValue.Split("-")(0) & "_" & txt_envioCorreo_plantilla.Text
        ' A blank box leaves the value the data object already holds. A non-blank numeric box is
        ' converted implicitly, and text that is not a number makes the conversion throw.
        If txt_tabla.Text <> "" Then objEnvioCorreo.a_str_tabla = txt_tabla.Text
        If txt_cantidadCorreos.Text <> "" Then objEnvioCorreo.a_int_cantidadMensajes = txt_cantidadCorreos.Text
        If txt_tiempoXcorreos.Text <> "" Then objEnvioCorreo.a_int_tiempo_por_mensajes = txt_tiempoXcorreos.Text
        If txt_cantidadReintento.Text <> "" Then objEnvioCorreo.a_int_cantidadReintento = txt_cantidadReintento.Text
        If txt_estrategia.Text <> "" Then objEnvioCorreo.a_int_estrategia = txt_estrategia.Text
        If txt_adjuntarArchivo.Text <> "" Then objEnvioCorreo.a_int_adjuntarArchivo = txt_adjuntarArchivo.Text
        ' -1 is the lookup's "nothing selected" value, which keeps the object's current id.
        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then objEnvioCorreo.a_int_id_subtipoDocumento = bus_subtipoDocumento.ValorSeleccionado
        If bus_estadoTipoDocumento.ValorSeleccionado <> -1 Then objEnvioCorreo.a_int_id_estadoTipoDocumento = bus_estadoTipoDocumento.ValorSeleccionado
        If bus_reporte.ValorSeleccionado <> -1 Then objEnvioCorreo.a_int_id_reporte = bus_reporte.ValorSeleccionado
        ' These two fields are always written, so an empty box clears the stored value.
        objEnvioCorreo.a_str_correoAdicional = txt_correoAdicional.Texto
        objEnvioCorreo.a_str_plantillaAdjunto = txt_plantillaAdjunto.Text

        '...se invoca el método respectivo
        If a_int_idRegistroSeleccionado = 0 Then
            str_resultado = objEnvioCorreo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
            ' Only after a successful insert of a duplicate are rows in the intermediate tables
            ' copied from the source record to the new id.
            If str_resultado = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.Duplicar_Registro Then
                Aplicacion.f_str_duplicarRegistroEnIntermedias("gen_envioCorreo", a_int_idRegistroDuplicar, objEnvioCorreo.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("gen_envioCorreo"), web.f_str_licencia(True))
            End If
        Else
            str_resultado = objEnvioCorreo.f_strActualizar(Nothing)
        End If

        '...Segun el resultado se genera un sms de error o se cambia de estado
        If str_resultado <> "" Then
            ' The exception carries the standard save-error text followed by the data layer's
            ' message. imbGuardar_Click does not catch it.
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_resultado)
        ElseIf a_int_idRegistroSeleccionado <> objEnvioCorreo.a_int_id Then
            a_int_idRegistroSeleccionado = objEnvioCorreo.a_int_id
            s_cambiarEstadoControles()
        End If
    End Sub

    ' f_str_obtenerFiltro	
    '______________________________________________________________________________________
    ' DESCRIPCION:
    ' Devuelve un filtro a aplicar en un datasource para filtrar los datos
    ' según los valores ingresados en los controles
    '______________________________________________________________________________________
    Public Overrides Function f_str_obtenerFiltro() As String
        '...Creado el filtro
        Dim str_filtro As String = "1=1"
        ' Every condition is appended as " and ..." to the starting "1=1", so any subset of filled
        ' fields gives a valid expression. With envioCorreo "O'Neil" the result is "1=1 and
        ' [envioCorreo] like '%O''Neil%'".
        If txt_envioCorreo.Text <> "" Then str_filtro &= " and [envioCorreo] like '%" & f_str_textoFiltro(txt_envioCorreo.Text) & "%'"
        ' Matches codes starting with the selected case's position. Choosing the blank item makes
        ' Text empty and skips this condition.
        If drp_envioCorreo_codigo.Text <> "" Then str_filtro &= " and [envioCorreo_codigo] like '" & drp_envioCorreo_codigo.SelectedValue.Split("-")(0) & "%'"
        If txt_envioCorreo_plantilla.Text <> "" Then str_filtro &= " and [envioCorreo_codigo] like '%_" & f_str_textoFiltro(txt_envioCorreo_plantilla.Text) & "%'"
        If txt_tabla.Text <> "" Then str_filtro &= " and [tabla] like '%" & f_str_textoFiltro(txt_tabla.Text) & "%'"
        ' Numeric fields form ranges: the main box gives the lower bound and the matching _bus box
        ' the upper one. "5" and "10" add "[cantidadMensajes] >= 5 and [cantidadMensajes] <= 10".
        If txt_cantidadCorreos.Text <> "" Then str_filtro &= " and [cantidadMensajes] >= " & f_str_numeroFiltro(txt_cantidadCorreos.Text)
        If txt_cantidadCorreos_bus.Text <> "" Then str_filtro &= " and [cantidadMensajes] <= " & f_str_numeroFiltro(txt_cantidadCorreos_bus.Text)
        If txt_tiempoXcorreos.Text <> "" Then str_filtro &= " and [tiempo_por_mensajes] >= " & f_str_numeroFiltro(txt_tiempoXcorreos.Text)
        If txt_tiempoXcorreos_bus.Text <> "" Then str_filtro &= " and [tiempo_por_mensajes] <= " & f_str_numeroFiltro(txt_tiempoXcorreos_bus.Text)
        If txt_cantidadReintento.Text <> "" Then str_filtro &= " and [cantidadReintento] >= " & f_str_numeroFiltro(txt_cantidadReintento.Text)
        If txt_cantidadReintento_bus.Text <> "" Then str_filtro &= " and [cantidadReintento] <= " & f_str_numeroFiltro(txt_cantidadReintento_bus.Text)
        If txt_estrategia.Text <> "" Then str_filtro &= " and [estrategia] >= " & f_str_numeroFiltro(txt_estrategia.Text)
        If txt_estrategia_bus.Text <> "" Then str_filtro &= " and [estrategia] <= " & f_str_numeroFiltro(txt_estrategia_bus.Text)
        If txt_adjuntarArchivo.Text <> "" Then str_filtro &= " and [adjuntarArchivo] >= " & f_str_numeroFiltro(txt_adjuntarArchivo.Text)
        If txt_adjuntarArchivo_bus.Text <> "" Then str_filtro &= " and [adjuntarArchivo] <= " & f_str_numeroFiltro(txt_adjuntarArchivo_bus.Text)
        ' Lookups filter by exact id, and -1 means no condition.
        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then
            str_filtro &= " and [id_subtipoDocumento] =" & bus_subtipoDocumento.ValorSeleccionado
        End If
        If bus_estadoTipoDocumento.ValorSeleccionado <> -1 Then
            str_filtro &= " and [id_estadoTipoDocumento] =" & bus_estadoTipoDocumento.ValorSeleccionado
        End If
        If bus_reporte.ValorSeleccionado <> -1 Then
            str_filtro &= " and [id_reporte] =" & bus_reporte.ValorSeleccionado
        End If
        If txt_correoAdicional.Texto <> "" Then str_filtro &= " and [correoAdicional] like '%" & f_str_textoFiltro(txt_correoAdicional.Texto) & "%'"
        If txt_plantillaAdjunto.Text <> "" Then str_filtro &= " and [plantillaAdjunto] like '%" & f_str_textoFiltro(txt_plantillaAdjunto.Text) & "%'"
        Return str_filtro
    End Function

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Doubles each single quote so the text stays inside the quoted literal of the filter: O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function f_str_textoFiltro(ByVal p_str_texto As String) As String
        Return Replace(p_str_texto, "'", "''")
    End Function

    ''' <summary>
    ''' Val reads the leading number and stops at the first character it cannot use, ignoring
    ''' spaces. "12abc" gives 12, "abc" gives 0, and "1,5" gives 1. Invariant formatting keeps "."
    ''' as the decimal separator in the filter, so 3.5 stays "3.5" under any culture.
    ''' </summary>
    Private Function f_str_numeroFiltro(ByVal p_str_numero As String) As String
        Return Val(p_str_numero).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Click or focus on a field opens the help bubble with that field's text from res_campoAyuda.
    ''' Blur or a keypress hides the tbl_bocadillo element. The help text is placed as-is inside a
    ''' single-quoted script literal. The lookup controls and txt_correoAdicional take their help
    ''' text through their own properties instead.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_envioCorreo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_enviocorreo_enviocorreo & "')"
        txt_envioCorreo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_enviocorreo_enviocorreo & "')"
        txt_envioCorreo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_envioCorreo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        drp_envioCorreo_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_enviocorreo_enviocorreo_codigo & "')"
        drp_envioCorreo_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_enviocorreo_enviocorreo_codigo & "')"
        drp_envioCorreo_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        drp_envioCorreo_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_envioCorreo_plantilla.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_enviocorreo_enviocorreo_plantilla") & "')"
        txt_envioCorreo_plantilla.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_enviocorreo_enviocorreo_plantilla") & "')"
        txt_envioCorreo_plantilla.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_envioCorreo_plantilla.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_tabla.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_enviocorreo_tabla") & "')"
        txt_tabla.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_enviocorreo_tabla") & "')"
        ' txt_tabla uses mouse handlers instead of blur and keypress. While the pointer is over
        ' it, document.onmousedown is cleared, and leaving it restores ocultar_bocadillo.
        txt_tabla.Attributes("onmouseover") = "document.onmousedown = null;"
        txt_tabla.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        txt_cantidadCorreos.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_enviocorreo_cantidadCorreos") & "')"
        txt_cantidadCorreos.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_enviocorreo_cantidadCorreos") & "')"
        txt_cantidadCorreos.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_cantidadCorreos.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_tiempoXcorreos.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_enviocorreo_tiempoXcorreos") & "')"
        txt_tiempoXcorreos.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_enviocorreo_tiempoXcorreos") & "')"
        txt_tiempoXcorreos.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tiempoXcorreos.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_cantidadReintento.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_enviocorreo_cantidadReintento") & "')"
        txt_cantidadReintento.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_enviocorreo_cantidadReintento") & "')"
        txt_cantidadReintento.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_cantidadReintento.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_estrategia.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_enviocorreo_estrategia & "')"
        txt_estrategia.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_enviocorreo_estrategia & "')"
        txt_estrategia.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_estrategia.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_adjuntarArchivo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_enviocorreo_adjuntarArchivo") & "')"
        txt_adjuntarArchivo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_enviocorreo_adjuntarArchivo") & "')"
        txt_adjuntarArchivo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_adjuntarArchivo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_subtipoDocumento.textoBocadillo = Resources.res_campoAyuda.gen_enviocorreo_id_subtipodocumento
        bus_estadoTipoDocumento.textoBocadillo = Resources.res_campoAyuda.gen_enviocorreo_id_estadotipodocumento
        bus_reporte.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_enviocorreo_id_reporte")
        txt_correoAdicional.TextoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_envioCorreo_correoAdicional")
        txt_plantillaAdjunto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_envioCorreo_plantillaAdjunto") & "')"
        txt_plantillaAdjunto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_envioCorreo_plantillaAdjunto") & "')"
        txt_plantillaAdjunto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_plantillaAdjunto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    ''' <summary>
    ''' Clears only the handlers that open the bubble. The hiding handlers set by
    ''' establecerToolTipAyuda, including txt_tabla's mouse handlers, stay attached.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_envioCorreo.Attributes("onclick") = ""
        txt_envioCorreo.Attributes("onfocus") = ""
        drp_envioCorreo_codigo.Attributes("onclick") = ""
        drp_envioCorreo_codigo.Attributes("onfocus") = ""
        txt_envioCorreo_plantilla.Attributes("onclick") = ""
        txt_envioCorreo_plantilla.Attributes("onfocus") = ""
        txt_tabla.Attributes("onclick") = ""
        txt_tabla.Attributes("onfocus") = ""
        txt_cantidadCorreos.Attributes("onclick") = ""
        txt_cantidadCorreos.Attributes("onfocus") = ""
        txt_tiempoXcorreos.Attributes("onclick") = ""
        txt_tiempoXcorreos.Attributes("onfocus") = ""
        txt_cantidadReintento.Attributes("onclick") = ""
        txt_cantidadReintento.Attributes("onfocus") = ""
        txt_estrategia.Attributes("onclick") = ""
        txt_estrategia.Attributes("onfocus") = ""
        txt_adjuntarArchivo.Attributes("onclick") = ""
        txt_adjuntarArchivo.Attributes("onfocus") = ""

        bus_subtipoDocumento.textoBocadillo = ""
        bus_estadoTipoDocumento.textoBocadillo = ""
        bus_reporte.textoBocadillo = ""
        txt_correoAdicional.TextoBocadillo = ""
        txt_plantillaAdjunto.Attributes("onclick") = ""
        txt_plantillaAdjunto.Attributes("onfocus") = ""
    End Sub

    Private Sub s_controlesEdicion()
    End Sub

    Private Sub s_quitarPropiedadesEdicion()
    End Sub

    ' s_mostrarControlesBusqueda
    '______________________________________________________________________________________
    ' DESCRIPCION:
    ' Muestra los controles adicionales usados en la búsqueda.
    '______________________________________________________________________________________
    Private Sub s_mostrarControlesBusqueda()
        ' Labels "desde" and "a" are read from res_controles each time the search layout is shown.
        lbl_cantidadCorreos_busDesde.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "desde")
        lbl_cantidadCorreos_busA.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "a")
        lbl_cantidadCorreos_busDesde.Visible = True
        lbl_cantidadCorreos_busA.Visible = True
        txt_cantidadCorreos_bus.Visible = True

        lbl_tiempoXcorreos_busDesde.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "desde")
        lbl_tiempoXcorreos_busA.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "a")
        lbl_tiempoXcorreos_busDesde.Visible = True
        lbl_tiempoXcorreos_busA.Visible = True
        txt_tiempoXcorreos_bus.Visible = True

        lbl_cantidadReintento_busDesde.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "desde")
        lbl_cantidadReintento_busA.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "a")
        ' The "from" label of cantidadReintento stays hidden while its "to" label and upper-bound
        ' box are shown.
        lbl_cantidadReintento_busDesde.Visible = False
        lbl_cantidadReintento_busA.Visible = True
        txt_cantidadReintento_bus.Visible = True

        lbl_estrategia_busDesde.Text = Resources.res_controles.desde
        lbl_estrategia_busA.Text = Resources.res_controles.a
        lbl_estrategia_busDesde.Visible = True
        lbl_estrategia_busA.Visible = True
        txt_estrategia_bus.Visible = True

        lbl_adjuntarArchivo_busDesde.Text = Resources.res_controles.desde
        lbl_adjuntarArchivo_busA.Text = Resources.res_controles.a
        lbl_adjuntarArchivo_busDesde.Visible = True
        lbl_adjuntarArchivo_busA.Visible = True
        txt_adjuntarArchivo_bus.Visible = True
    End Sub

    ' s_ocultarControlesBusqueda
    '______________________________________________________________________________________
    ' DESCRIPCION:
    ' Oculta los controles adicionales usados en la búsqueda.
    '______________________________________________________________________________________
    Private Sub s_ocultarControlesBusqueda()
        ' Hides the from/to range controls used only while searching. s_cambiarEstadoControles
        ' calls this for the consult, edit and duplicate states.
        lbl_cantidadCorreos_busDesde.Visible = False
        lbl_cantidadCorreos_busA.Visible = False
        txt_cantidadCorreos_bus.Visible = False

        lbl_tiempoXcorreos_busDesde.Visible = False
        lbl_tiempoXcorreos_busA.Visible = False
        txt_tiempoXcorreos_bus.Visible = False

        lbl_cantidadReintento.Visible = False
        lbl_cantidadReintento_busA.Visible = False
        txt_cantidadReintento_bus.Visible = False

        lbl_estrategia_busDesde.Visible = False
        lbl_estrategia_busA.Visible = False
        txt_estrategia_bus.Visible = False

        lbl_adjuntarArchivo_busDesde.Visible = False
        lbl_adjuntarArchivo_busA.Visible = False
        txt_adjuntarArchivo_bus.Visible = False
    End Sub

#End Region

    ''' <summary>
    ''' Reapplies the case rules when the user picks another case. Unlike s_cambiarEstadoControles,
    ''' switching to a "7" case empties the three count boxes for fresh entry, and any other case
    ''' sets them to 0.
    ''' </summary>
    Protected Sub drp_envioCorreo_codigo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_envioCorreo_codigo.SelectedIndexChanged
        ' Same "2"/"3" test as in s_enlazar, which disables the subtype and state lookups.
        If drp_envioCorreo_codigo.SelectedValue.Contains("2") Or drp_envioCorreo_codigo.SelectedValue.Contains("3") Then
            ' documento_estado y  documento_subtipo
            bus_subtipoDocumento.a_bol_deshabilitar = True
            bus_estadoTipoDocumento.a_bol_deshabilitar = True
        Else
            bus_subtipoDocumento.a_bol_deshabilitar = False
            bus_estadoTipoDocumento.a_bol_deshabilitar = False
        End If
        ' solo reportes
        If Not drp_envioCorreo_codigo.SelectedValue.Contains("7") Then
            lbl_cantidadCorreos.Visible = False
            txt_cantidadCorreos.Visible = False
            txt_cantidadCorreos.Text = 0
            lbl_tiempoXcorreos.Visible = False
            txt_tiempoXcorreos.Visible = False
            txt_tiempoXcorreos.Text = 0
            lbl_cantidadReintento.Visible = False
            txt_cantidadReintento.Visible = False
            txt_cantidadReintento.Text = 0
            ' While searching, the from/to range controls follow the case as well: hidden for
            ' cases without "7".
            If a_enu_estadoFormulario = enu_estadoFormulario.Buscar_Registro Then

                lbl_cantidadCorreos_busA.Visible = False
                lbl_cantidadCorreos_busDesde.Visible = False
                txt_cantidadCorreos_bus.Visible = False
                lbl_tiempoXcorreos_busA.Visible = False
                lbl_tiempoXcorreos_busDesde.Visible = False
                txt_tiempoXcorreos_bus.Visible = False
                lbl_cantidadReintento_busA.Visible = False
                lbl_cantidadReintento_busDesde.Visible = False
                txt_cantidadReintento_bus.Visible = False
            End If
        Else
            lbl_cantidadCorreos.Visible = True
            txt_cantidadCorreos.Visible = True
            txt_cantidadCorreos.Text = ""
            lbl_tiempoXcorreos.Visible = True
            txt_tiempoXcorreos.Visible = True
            txt_tiempoXcorreos.Text = ""
            lbl_cantidadReintento.Visible = True
            txt_cantidadReintento.Visible = True
            txt_cantidadReintento.Text = ""
            ' Shows all three ranges, including the cantidadReintento "from" label that
            ' s_mostrarControlesBusqueda leaves hidden.
            If a_enu_estadoFormulario = enu_estadoFormulario.Buscar_Registro Then
                lbl_cantidadReintento_busA.Visible = True
                lbl_cantidadReintento_busDesde.Visible = True
                txt_cantidadReintento_bus.Visible = True
                lbl_tiempoXcorreos_busA.Visible = True
                lbl_tiempoXcorreos_busDesde.Visible = True
                txt_tiempoXcorreos_bus.Visible = True
                lbl_cantidadCorreos_busA.Visible = True
                lbl_cantidadCorreos_busDesde.Visible = True
                txt_cantidadCorreos_bus.Visible = True
            End If
        End If
    End Sub
End Class
End Namespace
