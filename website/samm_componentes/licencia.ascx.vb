' A user control for viewing, editing, duplicating and searching license records. Each record
' holds a name, code, serial, key, start and end dates, and lookups to a third party and a catalog
' entry. The base form class holds the shared state: a_enu_estadoFormulario, the selected id and
' the uid. s_enlazar loads a record and picks the state, and s_cambiarEstadoControles restyles the
' fields for that state and shows or hides the date-range controls. The save button either
' persists through s_guardarFormulario or, in search mode, sends the filter built by
' f_str_obtenerFiltro. Both paths end in OnActualizaGrilla so the owning page can refresh its
' grid.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_seg_lic_licencia
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Set by s_enlazar from the record's uid. When False, the lookups show the record's auxiliary
    ''' text instead of ids and the form is forced into Visualizar. As a plain field it starts False
    ''' on every request.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Labels and read-only flags are set only on the first request; on postbacks the controls keep
    ''' them through view state.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Page.IsPostBack = False Then
            Me.s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' Insertar and Duplicar both save, and they differ only inside s_guardarFormulario. Buscar
    ''' saves nothing and passes the filter as the command argument. In any other state the click
    ''' does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insertar Or Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar Then
            ' Si el formulario esta en modo insertar actualizamos el registro actual
            Me.s_guardarFormulario()

            '   Lanzamos un evento para actualizar la grilla
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            ' Requires the master page to hold an UpdatePanel with ID upp_barra; if it does not,
            ' the cast or the Update call fails. If s_guardarFormulario throws, neither this line
            ' nor the grid event runs.
            DirectCast(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar Then
            ' Lanzamos un evento para actualizar la grilla
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' This checkbox decides whether the help bubbles are attached to the fields or detached from
    ''' them.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            Me.establecerToolTipAyuda()
        Else
            Me.quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' Label captions come from res_metadata resource keys, so changing a key here needs a matching
    ''' resource entry.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_licencia.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "lic_licencia_licencia")
        lbl_licencia_codigo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "lic_licencia_licecia_codigo")
        lbl_serial.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "lic_licencia_serial")
        lbl_clave.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "lic_licencia_clave")
        lbl_fechaInicio_ff.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "lic_licencia_fechaInicio_ff")
        lbl_fechaFin_ff.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "lic_licencia_fechaFin_ff")
        lbl_id_tercero.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "lic_licencia_id_tercero")
        lbl_id_catalogo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "lic_licencia_id_catalogo")
        vlsFormulario.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_metadata", "camposObligatorios")

        ' The serial control wraps an inner TextBox with ID txt_texto, found by ID to make it
        ' read-only. With txt_clave also read-only, the user cannot type either value, so both are
        ' filled only by code such as s_enlazar.
        DirectCast(txt_serial.FindControl("txt_texto"), TextBox).ReadOnly = True
        txt_clave.ReadOnly = True
    End Sub

    ''' <summary>
    ''' The base class runs first, then each state gets a CSS suffix: Visualizar uses _blo, Buscar
    ''' uses _bus, and Insertar and Duplicar use none. Date controls get both a date and an hour
    ''' class. Buscar also clears every field first, so values from a loaded record do not turn into
    ''' filter conditions. Any other state leaves the styles as they were.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Visualizar Then
            ' Ocultamos los controles auxiliares de busqueda
            Me.s_ocultarControlesBusqueda()

            ' Establacemos las propiedades de los controles de acuerdo al estado
            Me.txt_licencia.CssClass = "txt_formulario_blo"
            Me.txt_licencia_codigo.CssClass = "txt_formulario_blo"
            txt_serial.CssClass = "txt_formulario_blo"
            Me.txt_clave.CssClass = "txt_formulario_blo"
            Me.fec_fechaInicio_ff.CssClass = "txt_fecha_blo"
            Me.fec_fechaInicio_ff.CssClassHora = "txt_hora_blo"
            Me.fec_fechaFin_ff.CssClass = "txt_fecha_blo"
            Me.fec_fechaFin_ff.CssClassHora = "txt_hora_blo"
            Me.bus_tercero.CssClass = "_blo"
            Me.bus_catalogo.CssClass = "_blo"

        ElseIf Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar Then
            ' Limpiamos los controles
            Me.s_limpiarControles()

            ' Mostramos los controles auxiliares de busqueda
            Me.s_mostrarControlesBusqueda()

            ' Establacemos las propiedades de los controles de acuerdo al estado
            Me.txt_licencia.CssClass = "txt_formulario_bus"
            Me.txt_licencia_codigo.CssClass = "txt_formulario_bus"
            txt_serial.CssClass = "txt_formulario_bus"
            Me.txt_clave.CssClass = "txt_formulario_bus"
            Me.fec_fechaInicio_ff.CssClass = "txt_fecha_bus"
            Me.fec_fechaInicio_ff.CssClassHora = "txt_hora_bus"
            Me.fec_fechaFin_ff.CssClass = "txt_fecha_bus"
            Me.fec_fechaFin_ff.CssClassHora = "txt_hora_bus"
            Me.bus_tercero.CssClass = "_bus"
            Me.bus_catalogo.CssClass = "_bus"

        ElseIf Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insertar Or Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar Then
            ' Ocultamos los controles auxiliares de busqueda
            Me.s_ocultarControlesBusqueda()

            ' Establacemos las propiedades de los controles de acuerdo al estado
            Me.txt_licencia.CssClass = "txt_formulario"
            Me.txt_licencia_codigo.CssClass = "txt_formulario"
            txt_serial.CssClass = "txt_formulario"
            Me.txt_clave.CssClass = "txt_formulario"
            Me.fec_fechaInicio_ff.CssClass = "txt_fecha"
            Me.fec_fechaInicio_ff.CssClassHora = "txt_hora"
            Me.fec_fechaFin_ff.CssClass = "txt_fecha"
            Me.fec_fechaFin_ff.CssClassHora = "txt_hora"
            Me.bus_tercero.CssClass = ""
            Me.bus_catalogo.CssClass = ""

        End If
    End Sub

    ''' <summary>
    ''' Dates are reset to DateTime.MinValue and the lookups through their own s_limpiar. The _bus
    ''' range controls are not touched here.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        Me.txt_licencia.Text = ""
        Me.txt_licencia_codigo.Text = ""
        txt_serial.Texto = ""
        Me.txt_clave.Text = ""
        Me.fec_fechaInicio_ff.FechaSeleccionada = DateTime.MinValue
        Me.fec_fechaFin_ff.FechaSeleccionada = DateTime.MinValue
        Me.bus_tercero.s_limpiar()
        Me.bus_catalogo.s_limpiar()
    End Sub

    ''' <summary>
    ''' Focus is sent by client ID, so the caret lands on the license name field in the browser.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_licencia.ClientID)
    End Sub

    ''' <summary>
    ''' Ids of zero or below do nothing, leaving the controls and the state as they were. The record
    ''' is loaded with the current user's id.
    ''' </summary>
    Public Sub s_enlazar(p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim ldtb_registro As New capadatos.samm_datos.lic_licencia(p_int_idRegistro, web.f_int_usuarioActual)
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = ldtb_registro.f_str_getUid
            ' Editability is decided from the record's uid and the table name, not from the user's
            ' permissions, which are checked further down.
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(Me.a_str_uid, "lic_licencia")
            If Not m_bol_registroEditable Then
                ' Auxiliary display values are loaded only for non-editable records, because only
                ' that branch reads the _aux fields.
                ldtb_registro.f_str_enlazarAuxiliares()
            End If

            Me.txt_licencia.Text = ldtb_registro.a_str_licencia
            Me.txt_licencia_codigo.Text = ldtb_registro.a_str_licencia_codigo
            txt_serial.Texto = ldtb_registro.a_str_serial
            Me.txt_clave.Text = ldtb_registro.a_str_clave
            Me.fec_fechaInicio_ff.FechaSeleccionada = ldtb_registro.a_dat_fechaInicio_ff
            Me.fec_fechaFin_ff.FechaSeleccionada = ldtb_registro.a_dat_fechaFin_ff
            ' An editable record gives the lookup its id with empty text. A non-editable one gives
            ' only the display text and no id.
            If (m_bol_registroEditable) Then
                Me.bus_tercero.ValorSeleccionado = ldtb_registro.a_int_id_tercero
                Me.bus_tercero.a_str_texto = ""
            Else
                Me.bus_tercero.a_str_texto = ldtb_registro.a_str_tercero_aux
            End If
            If (m_bol_registroEditable) Then
                Me.bus_catalogo.ValorSeleccionado = ldtb_registro.a_int_id_catalogo
                Me.bus_catalogo.a_str_texto = ""
            Else
                Me.bus_catalogo.a_str_texto = ldtb_registro.a_str_catalogo_aux
            End If
            ' Establacemos el estado del formulario
            If m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insertar
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insertar
                Else
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Visualizar
                End If
            Else
                Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Visualizar
            End If
        End If
    End Sub

    ''' <summary>
    ''' The entity is built from the selected id, where 0 stands for a new record, and is then
    ''' overwritten with the field values.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim ldtb_registro As New capadatos.samm_datos.lic_licencia(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim lstr_error As String = ""

        ldtb_registro.a_str_licencia = Me.txt_licencia.Text
        ldtb_registro.a_str_licencia_codigo = Me.txt_licencia_codigo.Text
        ldtb_registro.a_str_serial = txt_serial.Texto
        ldtb_registro.a_str_clave = Me.txt_clave.Text
        ' A blank date field leaves the entity's own value for that date unchanged instead of
        ' writing DateTime.MinValue.
        If (Me.fec_fechaInicio_ff.Texto <> "") Then ldtb_registro.a_dat_fechaInicio_ff = Me.fec_fechaInicio_ff.FechaSeleccionada
        If (Me.fec_fechaFin_ff.Texto <> "") Then ldtb_registro.a_dat_fechaFin_ff = Me.fec_fechaFin_ff.FechaSeleccionada
        ' A lookup value of -1 means nothing was chosen, so the entity keeps its own id for that
        ' link.
        If Me.bus_tercero.ValorSeleccionado <> -1 Then ldtb_registro.a_int_id_tercero = Me.bus_tercero.ValorSeleccionado
        If Me.bus_catalogo.ValorSeleccionado <> -1 Then ldtb_registro.a_int_id_catalogo = Me.bus_catalogo.ValorSeleccionado

        If Me.a_int_idRegistroSeleccionado = 0 Then
            ' A new record is inserted under the current license and company. In Duplicar, a
            ' successful insert is followed by copying the intermediate-table rows of
            ' a_int_idRegistroDuplicar onto the new id.
            lstr_error = ldtb_registro.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            If lstr_error = "" AndAlso Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar Then
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("lic_licencia", Me.a_int_idRegistroDuplicar, ldtb_registro.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("lic_licencia"), web.f_str_licencia(True))
            End If
        Else
            lstr_error = ldtb_registro.f_strActualizar(Nothing)
        End If

        ' Any error text becomes an exception prefixed with the errorGuardar resource message. It
        ' propagates out of imbGuardar_Click, so the grid refresh there is skipped.
        If lstr_error <> "" Then
            Throw New Exception(web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorGuardar") &
                                  lstr_error)
        End If
        ' After an insert the entity's id differs from the old 0, so the selected id is updated
        ' and the controls are restyled. For example, if the new row gets id 57, the selected id
        ' goes from 0 to 57 and the next save updates instead of inserting again. Updates keep the
        ' same id and skip this.
        If (Me.a_int_idRegistroSeleccionado <> ldtb_registro.a_int_id) Then
            Me.a_int_idRegistroSeleccionado = ldtb_registro.a_int_id
            Me.s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' Starts from "1=1" so that each condition can be appended with " and ", and an empty form
    ''' yields a filter that matches every row. Text fields match substrings with single quotes
    ''' doubled. For example, licencia ab'c plus tercero 12 gives 1=1 and [licencia] like '%ab''c%'
    ''' and [id_tercero] =12.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim lstr_retorno As String = "1=1"

        If Me.txt_licencia.Text <> "" Then lstr_retorno += " and [licencia] like '%" & Replace(Me.txt_licencia.Text, "'", "''") & "%'"
        If Me.txt_licencia_codigo.Text <> "" Then lstr_retorno += " and [licencia_codigo] like '%" & Replace(Me.txt_licencia_codigo.Text, "'", "''") & "%'"
        If txt_serial.Texto <> "" Then lstr_retorno += " and [serial] like '%" & Replace(txt_serial.Texto, "'", "''") & "%'"
        If Me.txt_clave.Text <> "" Then lstr_retorno += " and [clave] like '%" & Replace(Me.txt_clave.Text, "'", "''") & "%'"
        ' The main date control is the inclusive lower bound and its _bus twin is the inclusive
        ' upper bound. Dates are written as dd/MM/yyyy and converted with style 103, which reads
        ' them day first. The upper bound is midnight of the next day, so its whole day is in.
        If (Me.fec_fechaInicio_ff.Texto <> "") Then lstr_retorno += " and [fechaInicio_ff] >= convert(smalldatetime, '" & Format(Me.fec_fechaInicio_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        If (Me.fec_fechaInicio_ff_bus.Texto <> "") Then lstr_retorno += " and [fechaInicio_ff] < convert(smalldatetime, '" & Format(Me.fec_fechaInicio_ff_bus.FechaSeleccionada.AddDays(1), "dd/MM/yyyy") & "',103)"
        If (Me.fec_fechaFin_ff.Texto <> "") Then lstr_retorno += " and [fechaFin_ff] >= convert(smalldatetime, '" & Format(Me.fec_fechaFin_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        If (Me.fec_fechaFin_ff_bus.Texto <> "") Then lstr_retorno += " and [fechaFin_ff] < convert(smalldatetime, '" & Format(Me.fec_fechaFin_ff_bus.FechaSeleccionada.AddDays(1), "dd/MM/yyyy") & "',103)"
        ' Lookups compare by exact id and are skipped when their value is -1.
        If Me.bus_tercero.ValorSeleccionado <> -1 Then lstr_retorno += " and [id_tercero] =" & Me.bus_tercero.ValorSeleccionado
        If Me.bus_catalogo.ValorSeleccionado <> -1 Then lstr_retorno += " and [id_catalogo] =" & Me.bus_catalogo.ValorSeleccionado


        Return lstr_retorno
    End Function

    ''' <summary>
    ''' Clicking or focusing a text field shows a bubble with that field's res_campoAyuda text, and
    ''' blurring or typing hides tbl_bocadillo. The date and lookup controls take their bubble text
    ''' through their own property.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_licencia.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.lic_licencia_licencia + "')"
        txt_licencia.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.lic_licencia_licencia + "')"
        txt_licencia.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_licencia.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_licencia_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.lic_licencia_licencia_codigo + "')"
        txt_licencia_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.lic_licencia_licencia_codigo + "')"
        txt_licencia_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_licencia_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_serial.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.lic_licencia_serial + "')"
        txt_serial.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.lic_licencia_serial + "')"
        txt_serial.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_serial.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_clave.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.lic_licencia_clave + "')"
        txt_clave.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.lic_licencia_clave + "')"
        txt_clave.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_clave.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.fec_fechaInicio_ff.TextoBocadillo = Resources.res_campoAyuda.lic_licencia_fechainicio_ff
        Me.fec_fechaFin_ff.TextoBocadillo = Resources.res_campoAyuda.lic_licencia_fechafin_ff
        Me.bus_tercero.textoBocadillo = Resources.res_campoAyuda.lic_licencia_id_tercero
        Me.bus_catalogo.textoBocadillo = Resources.res_campoAyuda.lic_licencia_id_catalogo
    End Sub

    ''' <summary>
    ''' Only the onclick and onfocus handlers are cleared. The onblur and onkeypress handlers stay,
    ''' and those only hide the bubble.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_licencia.Attributes.Item("onclick") = ""
        txt_licencia.Attributes.Item("onfocus") = ""

        txt_licencia_codigo.Attributes.Item("onclick") = ""
        txt_licencia_codigo.Attributes.Item("onfocus") = ""

        txt_serial.Attributes.Item("onclick") = ""
        txt_serial.Attributes.Item("onfocus") = ""

        txt_clave.Attributes.Item("onclick") = ""
        txt_clave.Attributes.Item("onfocus") = ""

        Me.fec_fechaInicio_ff.TextoBocadillo = ""
        Me.fec_fechaFin_ff.TextoBocadillo = ""
        Me.bus_tercero.textoBocadillo = ""
        Me.bus_catalogo.textoBocadillo = ""
    End Sub

    ''' <summary>
    ''' Shows the second date picker of each date with its desde and a labels, turning each date
    ''' into a range whose two bounds f_str_obtenerFiltro reads.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        Me.lbl_fechaInicio_ff_busDesde.Text = Resources.res_controles.desde
        Me.lbl_fechaInicio_ff_busA.Text = Resources.res_controles.a
        Me.lbl_fechaInicio_ff_busDesde.Visible = True
        Me.lbl_fechaInicio_ff_busA.Visible = True
        Me.fec_fechaInicio_ff_bus.Visible = True

        Me.lbl_fechaFin_ff_busDesde.Text = Resources.res_controles.desde
        Me.lbl_fechaFin_ff_busA.Text = Resources.res_controles.a
        Me.lbl_fechaFin_ff_busDesde.Visible = True
        Me.lbl_fechaFin_ff_busA.Visible = True
        Me.fec_fechaFin_ff_bus.Visible = True
    End Sub

    ''' <summary>
    ''' Hides the range controls outside Buscar. Their values are not cleared, but the filter is
    ''' built only when the form is in Buscar.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        Me.lbl_fechaInicio_ff_busDesde.Visible = False
        Me.lbl_fechaInicio_ff_busA.Visible = False
        Me.fec_fechaInicio_ff_bus.Visible = False

        Me.lbl_fechaFin_ff_busDesde.Visible = False
        Me.lbl_fechaFin_ff_busA.Visible = False
        Me.fec_fechaFin_ff_bus.Visible = False
    End Sub

End Class
End Namespace
