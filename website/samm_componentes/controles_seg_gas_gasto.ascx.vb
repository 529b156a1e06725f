' Backs the user control that shows, searches, creates, duplicates and edits one gas_gasto record,
' moving values between the record object and the page controls. s_enlazar loads a record by id,
' fills the controls, decides from editability, permissions and document state whether the form
' may edit, and sets a_enu_estadoFormulario. s_cambiarEstadoControles lays the controls out for
' that state. The save button then either writes the controls back through s_guardarFormulario,
' or, in search state, sends the SQL filter from f_str_obtenerFiltro to the parent through
' OnActualizaGrilla. The selected id, uid, form state and m_bol_registroEditable are shared by all
' these steps, so s_enlazar must run before an edit is saved.
Imports capadatos
Imports capadatos.samm_datos
Imports System.Data.Common
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
    ''' <summary>
    ''' Relies on formularioASCX for the form state, the selected and duplicated record ids, the
    ''' uid, the create and edit permissions, the OnActualizaGrilla event and SetFocus.
    ''' </summary>
    Public Class controles_seg_gas_gasto
        Inherits formularioASCX


        ''' <summary>
        ''' Set only in s_enlazar, from Aplicacion.f_bol_registroEditable for the record's uid and
        ''' the table "gas_gasto"; it stays False until a record is bound. It decides whether the
        ''' lookups get ids or only display text, and whether the form may enter Edicion.
        ''' </summary>
        Private m_bol_registroEditable As Boolean

        ''' <summary>
        ''' Labels, key filters and the state filter are set once on the first request; values set
        ''' during Load are tracked by view state, so they survive the later postbacks.
        ''' </summary>
        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            If Not IsPostBack Then
                'Si no se esta devolviendo de un PostBack entonces inicializo los controles
                s_inicializarControles()
            End If
        End Sub

        ''' <summary>
        ''' The click does different work per state: Edicion and Duplicar save and then notify,
        ''' Busqueda only sends a filter, and any other state (such as Consulta) does nothing.
        ''' </summary>
        Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
            'Guardar los datos del formulario si se esta creando o editando un registro
            If a_enu_estadoFormulario = enu_estadoFormulario.Edicion Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
                ' s_guardarFormulario throws when the data layer reports an error, so the parent
                ' notification and the panel refresh below run only after a successful save.
                Me.s_guardarFormulario()

                'Informar al formulario padre la acción ejecutada para que el padre lo comunique
                Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
                ' The master page must hold an UpdatePanel with the id upp_barra; the cast and the
                ' Update call depend on it being found.
                CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
                ' The whole WHERE fragment travels as the CommandEventArgs argument, and the
                ' parent uses it to reload its grid.
                Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro))
            End If
        End Sub

        ''' <summary>
        ''' Both branches rewrite client-side attributes and bubble texts, so the help state follows
        ''' the checkbox after each postback.
        ''' </summary>
        Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
            'Determinar si se debe o no activar los tooltips
            If chb_ayudaCampo.Checked Then
                Me.establecerToolTipAyuda()
            Else
                Me.quitarToolTipAyuda()
            End If
        End Sub

        ''' <summary>
        ''' Takes captions from res_metadata and res_mensajes, prepares the value box's character
        ''' filter, and limits the state lookup; Page_Load calls it only on the first request.
        ''' </summary>
        Public Sub s_inicializarControles()
            'Etiquetas de los campos
            Me.lbl_gasto.Text = Resources.res_metadata.gas_gasto_gasto
            Me.lbl_gasto_codigo.Text = Resources.res_metadata.gas_gasto_gasto_codigo
            Me.lbl_numero.Text = Resources.res_metadata.gas_gasto_numero
            Me.lbl_fecha_ff.Text = Resources.res_metadata.gas_gasto_fecha_ff

            Me.lbl_dias.Text = Resources.res_metadata.gas_gasto_dias
            Me.lbl_valor.Text = Resources.res_metadata.gas_gasto_valor
            ' The same allowed-character string feeds both the filter extender and the client
            ' pulsaNumero handler below, so the server filter and the keystroke filter accept the
            ' same characters.
            Me.ftb_valor.ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres
            Me.txt_valor.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & Me.ftb_valor.ValidChars & "');"

            Me.lbl_concepto.Text = Resources.res_metadata.gas_gasto_concepto
            Me.lbl_consignado.Text = Resources.res_metadata.gas_gasto_consignado
            Me.lbl_id_tipogasto.Text = Resources.res_metadata.gas_gasto_id_tipogasto
            Me.lbl_id_usuario_aprobo.Text = Resources.res_metadata.gas_gasto_id_usuario_aprobo
            Me.lbl_id_usuario_solicitante.Text = Resources.res_metadata.gas_gasto_id_usuario_solicitante
            Me.vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

            Me.lbl_estados.Text = Resources.res_metadata.doc_estadotipodocumento_estadotipodocumento
            ' Restricts the state lookup to rows whose id_tipoDocumento is 0; the string is handed
            ' to the lookup as a filter expression.
            Me.bus_estados.a_str_filtros = "id_tipoDocumento=" & 0
        End Sub

        ''' <summary>
        ''' The base layout is applied first and the value field is reset to visible and writable.
        ''' Then at most one branch runs, because Consulta, Busqueda and the Edicion/Duplicar pair
        ''' are distinct values of the same state; other states keep the defaults. Inside each
        ''' branch the helper calls overwrite each other, so the last assignment decides.
        ''' </summary>
        Protected Overrides Sub s_cambiarEstadoControles()

            MyBase.s_cambiarEstadoControles()
            ' These defaults apply when no branch below matches, so such a state shows the value
            ' field.
            Me.txt_valor.Visible = True
            Me.lbl_valor.Visible = True


            Me.txt_valor.ReadOnly = False
            ' The trace for Consulta: s_ocultarControlesBusqueda hides txt_valor, then
            ' s_controlesBuscar shows it again and leaves it writable. The viewing appearance
            ' comes from the _blo CSS classes and from disabling the state lookup.
            If a_enu_estadoFormulario = enu_estadoFormulario.Consulta Then
                'Si la pagina esta en modo consulta, hay que hacer los controles solo de lectura 

                'Ocultar los controles especificos para la busqueda
                Me.s_ocultarControlesBusqueda()

                'Mostrar y ocultar los campos necesarios para buscar
                Me.s_controlesBuscar()

                'Ocultar las validaciones de los campos obligatorios
                Me.s_quitarPropiedadesEdicion()

                ' Cambiar el estilo de los controles textbox
                Me.txt_gasto.CssClass = "txt_formulario_blo"
                Me.txt_gasto_codigo.CssClass = "txt_formulario_blo"
                Me.txt_numero.CssClass = "txt_entero_blo"
                Me.fec_fecha_ff.CssClass = "txt_fecha_blo"
                Me.fec_fecha_ff.CssClassHora = "txt_hora_blo"
                Me.txt_dias.CssClass = "txt_entero_blo"
                Me.txt_valor.CssClass = "txt_numero_blo"
                Me.txt_concepto.CssClass = "txt_formulario_blo"
                Me.rbl_consignado.CssClass = "rbl_blo"
                Me.bus_tipogasto.CssClass = "_blo"
                Me.bus_usuario_aprobo.CssClass = "_blo"
                Me.bus_usuario_solicitante.CssClass = "_blo"
                Me.bus_estados.CssClass = "_blo"
                ' The state lookup is disabled here and in Edicion, and enabled only in Busqueda.
                Me.bus_estados.a_bol_deshabilitar = True


            End If

            ' Clearing runs first, so values from a previously viewed record never become filter
            ' conditions. The show and search helpers then run, and the explicit lines below
            ' override them.
            If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
                'Si la pagina esta en modo Busqueda, limpiar los controles

                Me.s_limpiarControles()


                'Mostrar los controles necesarios para la búsqueda
                Me.s_mostrarControlesBusqueda()

                'Mostrar y ocultar los campos necesarios para buscar
                Me.s_controlesBuscar()

                'Ocultar las validaciones de los campos obligatorios
                Me.s_quitarPropiedadesEdicion()

                ' Cambiar el estilo de los controles textbox
                Me.txt_gasto.CssClass = "txt_formulario_bus"
                Me.txt_gasto_codigo.CssClass = "txt_formulario_bus"
                Me.txt_numero.CssClass = "txt_entero_bus"
                Me.fec_fecha_ff.CssClass = "txt_fecha_bus"
                Me.fec_fecha_ff.CssClassHora = "txt_hora_bus"
                Me.txt_dias.CssClass = "txt_entero_bus"
                Me.txt_valor.CssClass = "txt_numero_bus"
                ' These lines run after s_mostrarControlesBusqueda and s_controlesBuscar, both of
                ' which set txt_valor visible. Because they come last, the value box, its range
                ' box and their labels end up hidden in search mode.
                Me.txt_valor.Visible = False
                Me.txt_valor_bus.Visible = False
                Me.lbl_valor.Visible = False
                Me.lbl_valor_busA.Visible = False
                Me.lbl_valor_busDesde.Visible = False


                Me.txt_concepto.CssClass = "txt_formulario_bus"
                Me.rbl_consignado.CssClass = "rbl_bus"
                Me.bus_tipogasto.CssClass = "_bus"
                Me.bus_usuario_aprobo.CssClass = "_bus"
                Me.bus_usuario_solicitante.CssClass = "_bus"
                Me.bus_estados.a_bol_deshabilitar = False
                Me.bus_estados.CssClass = "_bus"


            End If

            ' s_ocultarControlesBusqueda hides the range inputs and txt_valor. s_controlesEdicion
            ' then reloads the record and sets the value field's visibility by its type id, and
            ' the lookup-text test below overrides that visibility.
            If a_enu_estadoFormulario = enu_estadoFormulario.Edicion Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
                'Si la pagina esta en modo Edicion o Creación

                'Ocultar los controles especificos para la busqueda
                Me.s_ocultarControlesBusqueda()

                'Mostrar y ocultar los campos necesarios para editar
                Me.s_controlesEdicion()
                ' This assignment follows s_controlesEdicion, so the value box ends up writable in
                ' this branch whatever s_controlesEdicion set.
                Me.txt_valor.ReadOnly = False

                ' The value field's visibility depends on whether the type lookup's display text
                ' contains "Registro". When it does, the value is hidden and forced to 0, so a
                ' save stores 0.
                If bus_tipogasto.TextoSeleccionado.Contains("Registro") Then
                    lbl_valor.Visible = False
                    txt_valor.Visible = False
                    ' The Integer 0 is converted implicitly, so the box holds the text "0".
                    txt_valor.Text = 0
                    If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
                        Me.lbl_valor_busA.Visible = False
                        Me.lbl_valor_busDesde.Visible = False
                        Me.txt_valor_bus.Visible = False
                    End If

                Else
                    lbl_valor.Visible = True
                    txt_valor.Visible = True
                    If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
                        Me.lbl_valor_busA.Visible = True
                        Me.lbl_valor_busDesde.Visible = True
                        Me.txt_valor_bus.Visible = True
                        End If

                End If


                ' Cambiar el estilo de los controles textbox
                Me.txt_gasto.CssClass = "txt_formulario"
                Me.txt_gasto_codigo.CssClass = "txt_formulario"
                Me.txt_numero.CssClass = "txt_entero"
                Me.fec_fecha_ff.CssClass = "txt_fecha"
                Me.fec_fecha_ff.CssClassHora = "txt_hora"
                Me.txt_dias.CssClass = "txt_entero"
                Me.txt_valor.CssClass = "txt_numero"

                Me.txt_concepto.CssClass = "txt_formulario"
                Me.rbl_consignado.CssClass = "rbl"
                Me.bus_tipogasto.CssClass = ""
                Me.bus_usuario_aprobo.CssClass = ""
                Me.bus_usuario_solicitante.CssClass = ""
                Me.bus_estados.CssClass = ""
                ' The state is set by the save logic, not typed in, so the state lookup stays
                ' disabled while editing.
                Me.bus_estados.a_bol_deshabilitar = True


            End If
        End Sub

        ''' <summary>
        ''' Resets only the primary inputs. The upper-bound _bus inputs used for ranges keep what
        ''' they hold, so a range's "to" value can survive a clear.
        ''' </summary>
        Public Overrides Sub s_limpiarControles()
      
            Me.txt_gasto.Text = ""
            Me.txt_gasto_codigo.Text = ""
            Me.txt_numero.Text = ""
            ' Date.MinValue stands for no date. Save and filter test fec_fecha_ff.Texto rather
            ' than this value.
            Me.fec_fecha_ff.FechaSeleccionada = Date.MinValue
            Me.txt_dias.Text = ""
            Me.txt_valor.Text = ""
            Me.txt_concepto.Texto = ""
            ' With no item selected, rbl_consignado.SelectedValue reads back as "", which is what
            ' f_str_obtenerFiltro tests for.
            Me.rbl_consignado.SelectedValue = Nothing
            'Limpiar controles de combos y busquedas a id Nulo
            Me.bus_tipogasto.s_limpiar()
            Me.bus_usuario_aprobo.s_limpiar()
            Me.bus_usuario_solicitante.s_limpiar()
            Me.bus_estados.s_limpiar()


        End Sub

        ''' <summary>
        ''' Runs the base focus first, then asks the page to focus the gasto box through its client
        ''' id, so that box is the initial focus in the browser.
        ''' </summary>
        Public Overrides Sub Focus()
            MyBase.Focus()
            SetFocus(txt_gasto.ClientID)

        End Sub

        ''' <summary>
        ''' Does nothing when the id is 0 or negative, so the controls keep their previous contents.
        ''' Otherwise it loads the record and its document-state record, stores the id and uid,
        ''' fills every control, and finally chooses Edicion or Consulta.
        ''' </summary>
        Public Sub s_enlazar(p_int_idRegistro As Integer)
            'Proceder solo si el identificador es mayor a 0
            If p_int_idRegistro > 0 Then
                'Consultar los datos del registro seleccionado
                Dim _gas_gasto As New gas_gasto(p_int_idRegistro, web.f_int_usuarioActual)
                ' The document-state record is loaded only so its code can be compared with "CER"
                ' when the form state is chosen below.
                Dim _doc_estadoTipoDocumento As New doc_estadoTipoDocumento(_gas_gasto.a_int_id_estadoTipoDocumento, web.f_int_usuarioActual)

                'Guardar el identificador del registro seleccionado
                Me.a_int_idRegistroSeleccionado = p_int_idRegistro

                'Guardar el uid del registro seleccionado
                Me.a_str_uid = _gas_gasto.f_str_getUid

                'verifica si esta editable
                m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(Me.a_str_uid, "gas_gasto")
                ' The auxiliary display texts are needed only when the record is not editable,
                ' because only then do the lookups show text instead of an id.
                If Not m_bol_registroEditable Then
                    _gas_gasto.f_str_enlazarAuxiliares()
                End If

                'Mostrar los datos
                Me.txt_gasto.Text = _gas_gasto.a_str_gasto
                Me.txt_gasto_codigo.Text = _gas_gasto.a_str_gasto_codigo
                ' The number box shows the record id, not a_int_numero. s_guardarFormulario sets
                ' a_int_numero equal to the id after an insert, so the two match for records
                ' created through this form.
                Me.txt_numero.Text = _gas_gasto.a_int_id
                Me.fec_fecha_ff.FechaSeleccionada = _gas_gasto.a_dat_fecha_ff
                Me.txt_dias.Text = _gas_gasto.a_int_dias
                ' "{0:F}" gives fixed-point text with the culture's default number of decimals,
                ' typically two; for example 1234.5 becomes "1234.50", using the culture's decimal
                ' separator.
                Me.txt_valor.Text = String.Format("{0:F}", _gas_gasto.a_dbl_valor)

                ' Reads the lookup text as it stands at this point; the lookup is given this
                ' record's type only further down.
                If bus_tipogasto.TextoSeleccionado.Contains("Registro") Then
                    lbl_valor.Visible = False
                    txt_valor.Visible = False
                Else
                    lbl_valor.Visible = True
                    txt_valor.Visible = True
                End If

                Me.txt_concepto.Texto = _gas_gasto.a_str_concepto
                ' The Boolean is mapped to the radio values "1" and "0"; on save, VB turns these
                ' strings back into True and False.
                If _gas_gasto.a_bol_consignado Then Me.rbl_consignado.SelectedValue = "1" Else Me.rbl_consignado.SelectedValue = "0"

                ' An editable record gives the lookup its id and clears the free text, so the
                ' lookup shows its own entry. Otherwise only the auxiliary text filled by
                ' f_str_enlazarAuxiliares is shown.
                If m_bol_registroEditable Then
                    Me.bus_tipogasto.ValorSeleccionado = _gas_gasto.a_int_id_tipogasto
                    Me.bus_tipogasto.a_str_texto = ""
                Else
                    Me.bus_tipogasto.a_str_texto = _gas_gasto.a_str_tipogasto_aux
                End If

                If m_bol_registroEditable Then
                    Me.bus_usuario_aprobo.ValorSeleccionado = _gas_gasto.a_int_id_usuario_aprobo
                    Me.bus_usuario_aprobo.a_str_texto = ""
                Else
                    Me.bus_usuario_aprobo.a_str_texto = _gas_gasto.a_str_usuario_aprobo_aux
                End If

                If m_bol_registroEditable Then
                    Me.bus_usuario_solicitante.ValorSeleccionado = _gas_gasto.a_int_id_usuario_solicitante
                    Me.bus_usuario_solicitante.a_str_texto = ""
                Else
                    Me.bus_usuario_solicitante.a_str_texto = _gas_gasto.a_str_usuario_solicitante_aux
                End If

                ' Example: for id 15 with state code "CER", the form goes to Consulta even when
                ' the user may edit. With another code and edit permission it goes to Edicion. A
                ' record that is not editable always goes to Consulta.
                If m_bol_registroEditable Then
                    If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                        Me.a_enu_estadoFormulario = enu_estadoFormulario.Edicion
                    ElseIf a_int_idRegistroSeleccionado > 0 And Not _doc_estadoTipoDocumento.a_str_estadoTipoDocumento_codigo = "CER" AndAlso a_bln_puedeEditar Then
                        Me.a_enu_estadoFormulario = enu_estadoFormulario.Edicion
                    Else
                        Me.a_enu_estadoFormulario = enu_estadoFormulario.Consulta
                    End If
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Consulta
                End If

                ' doc_estadoTipoDocumento
                Me.bus_estados.ValorSeleccionado = _gas_gasto.a_int_id_estadoTipoDocumento


            End If


        End Sub

        ''' <summary>
        ''' Loads the record for the selected id and copies the controls onto it. Empty number, day
        ''' and value boxes become 0. The date is set only when text was entered, and the radio only
        ''' when an item is selected. A lookup left at -1 keeps the record's current value. Id 0
        ''' inserts and any other id updates. Any error text is turned into an exception.
        ''' </summary>
        Public Sub s_guardarFormulario()

            'Consultar los datos del formulario
            Dim _gas_gasto As New gas_gasto(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

            'Variable para verificar que no ocurran errores en la operación
            Dim _str_resultado As String = ""

            _gas_gasto.a_str_gasto = txt_gasto.Text

            _gas_gasto.a_str_gasto_codigo = txt_gasto_codigo.Text
            If txt_numero.Text <> "" Then
                ' The text is converted implicitly to Integer, so text that is not numeric raises
                ' a conversion exception before anything is written.
                _gas_gasto.a_int_numero = txt_numero.Text

            Else
                _gas_gasto.a_int_numero = 0

            End If

            ' The date control's text is tested because an empty date reads back as Date.MinValue,
            ' not as Nothing.
            If fec_fecha_ff.Texto <> "" Then
                _gas_gasto.a_dat_fecha_ff = fec_fecha_ff.FechaSeleccionada
            End If

            If txt_dias.Text <> "" Then
                _gas_gasto.a_int_dias = txt_dias.Text

            Else
                _gas_gasto.a_int_dias = 0

            End If

            If txt_valor.Text <> "" Then
                _gas_gasto.a_dbl_valor = txt_valor.Text

            Else
                ' Writing "0" back into the box makes the form show the value that is actually
                ' stored.
                txt_valor.Text = "0"
                _gas_gasto.a_dbl_valor = 0

            End If

            _gas_gasto.a_str_concepto = txt_concepto.Texto

            If rbl_consignado.SelectedValue <> Nothing Then
                ' "1" and "0" are converted by VB to True and False.
                _gas_gasto.a_bol_consignado = rbl_consignado.SelectedValue
            End If

            ' -1 is the lookups' no-selection value here, and the same sentinel is used in
            ' f_str_obtenerFiltro.
            If bus_tipogasto.ValorSeleccionado <> -1 Then
                _gas_gasto.a_int_id_tipogasto = bus_tipogasto.ValorSeleccionado
            End If

            If bus_usuario_aprobo.ValorSeleccionado <> -1 Then
                _gas_gasto.a_int_id_usuario_aprobo = bus_usuario_aprobo.ValorSeleccionado
            End If

            If bus_usuario_solicitante.ValorSeleccionado <> -1 Then
                _gas_gasto.a_int_id_usuario_solicitante = bus_usuario_solicitante.ValorSeleccionado
            End If


            If Me.a_int_idRegistroSeleccionado = 0 Then
                ' Only new records get a state. It is the initial state for the Gasto subtype,
                ' taken from the current company's doc_estadoTipoDocumento value, so updates never
                ' change the state here.
                _gas_gasto.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(enu_subTipoDocumento.Gasto, web.f_str_empresaActual("doc_estadoTipoDocumento"))
                'El identificador de registro es 0, entonces se debe guardar un nuevo registro
                _str_resultado = _gas_gasto.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                'En este punto se pregunta si el usuario esta en modo de duplicación para duplicar los registros en las tablas intermedias.
                If _str_resultado = "" AndAlso Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
                    ' Runs only when the insert returned no error and the form is duplicating. It
                    ' copies the intermediate-table rows from a_int_idRegistroDuplicar to the new
                    ' id.
                    samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("gas_gasto", Me.a_int_idRegistroDuplicar, _gas_gasto.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("gas_gasto"), web.f_str_licencia(True))
                End If
                ' The number is known only after the insert assigns the id (for example id 57
                ' gives number 57), so a second write through f_strActualizar is needed to store
                ' it. Its result replaces the insert's result.
                _gas_gasto.a_int_numero = _gas_gasto.a_int_id

                _str_resultado = _gas_gasto.f_strActualizar(Nothing)

            Else
                'El identificador del registro es diferente de cero, entonces se debe actualizar el registro existente
                _str_resultado = _gas_gasto.f_strActualizar(Nothing)
            End If
            ' The data-layer methods report failure as non-empty text; the exception message is
            ' the errorGuardar resource followed by that text.
            If _str_resultado <> "" Then
                'Si la variable _str_resultado contiene algún valor, es porque ocurrió un error al guardar el registro
                Throw New Exception(Resources.res_mensajes.errorGuardar & _str_resultado)
            End If

            ' After a first insert the id has changed from 0. Storing it makes the next save take
            ' the update branch, and s_cambiarEstadoControles lays the controls out again for the
            ' new id.
            If Me.a_int_idRegistroSeleccionado <> _gas_gasto.a_int_id Then
                'Se determina si el estado actual tiene el identificador de registro original
                'Esto debido a que pueda que esté en modo de Creación y al guardarlo por primera vez se le asignó un identificador,
                'entonces se consulta el identificador usado en este formulario, si hay diferencia se actualiza el identificador del registro
                'y el estado del formulario a edición
                Me.a_int_idRegistroSeleccionado = _gas_gasto.a_int_id
                Me.s_cambiarEstadoControles()
            End If
        End Sub

        ''' <summary>
        ''' Builds a SQL WHERE fragment for the parent grid. It starts from "1=1" so each condition
        ''' can be appended with " and". Text fields use LIKE with single quotes doubled. Numeric
        ''' and date fields use the main box as the lower bound and the _bus box as the upper bound.
        ''' Example: gasto "ab'c", days 3 to 10 gives "1=1 and [gasto] like '%ab''c%' and [dias]
        ''' &gt;= 3 and [dias] &lt;= 10".
        ''' </summary>
        Public Overrides Function f_str_obtenerFiltro() As String

            Dim _str_filtros As String

            _str_filtros = "1=1"

            If Me.txt_gasto.Text <> "" Then
                _str_filtros += " and [gasto] like '%" & Me.txt_gasto.Text.Replace("'", "''") & "%'"
            End If

            If Me.txt_gasto_codigo.Text <> "" Then
                _str_filtros += " and [gasto_codigo] like '%" & Me.txt_gasto_codigo.Text.Replace("'", "''") & "%'"
            End If

            ' Each bound is checked separately, so either end of the range may be given alone.
            ' Text that is not numeric is skipped rather than rejected.
            If ((Me.txt_numero.Text <> "") Or (txt_numero_bus.Text <> "")) Then

                If (Me.txt_numero.Text <> "") AndAlso IsNumeric(Me.txt_numero.Text) Then
                    _str_filtros += " and [id] >= " & Me.txt_numero.Text
                End If

                If (txt_numero_bus.Text <> "") AndAlso IsNumeric(Me.txt_numero_bus.Text) Then
                    _str_filtros += " and [id] <= " & Me.txt_numero_bus.Text
                End If

            End If

            If Me.fec_fecha_ff.Texto <> "" Then
                ' The date text is built as day/month/year, and CONVERT style 103 reads the same
                ' day/month/year order. Only the date part is sent.
                _str_filtros += " and [fecha_ff] >= convert(smalldatetime, '" & Format(Me.fec_fecha_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
            End If

            If Me.fec_fecha_ff_bus.Texto <> "" Then
                _str_filtros += " and [fecha_ff] <= convert(smalldatetime, '" & Format(Me.fec_fecha_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
            End If

            If (Me.txt_dias.Text <> "") Or (txt_dias_bus.Text <> "") Then

                If (Me.txt_dias.Text <> "") AndAlso IsNumeric(Me.txt_dias.Text) Then
                    _str_filtros += " and [dias] >= " & Me.txt_dias.Text
                End If

                If (txt_dias_bus.Text <> "") AndAlso IsNumeric(Me.txt_dias_bus.Text) Then
                    _str_filtros += " and [dias] <= " & Me.txt_dias_bus.Text
                End If

            End If

            If (Me.txt_valor.Text <> "") Or (txt_valor_bus.Text <> "") Then

                If (Me.txt_valor.Text <> "") AndAlso IsNumeric(Me.txt_valor.Text) Then
                    _str_filtros += " and [valor] >= " & Me.txt_valor.Text
                End If

                If (txt_valor_bus.Text <> "") AndAlso IsNumeric(Me.txt_valor_bus.Text) Then
                    _str_filtros += " and [valor] <= " & Me.txt_valor_bus.Text
                End If

            End If


            If Me.txt_concepto.Texto <> "" Then
                _str_filtros += " and [concepto] like '%" & Me.txt_concepto.Texto.Replace("'", "''") & "%'"
            End If

            ' SelectedValue is "" when nothing is chosen, and "1" or "0" otherwise, which compares
            ' directly with the consignado column.
            If Me.rbl_consignado.SelectedValue <> "" Then
                _str_filtros += " and [consignado] = " & Me.rbl_consignado.SelectedValue
            End If

            If bus_tipogasto.ValorSeleccionado <> -1 Then
                _str_filtros += " and [id_tipogasto] =" & bus_tipogasto.ValorSeleccionado
            End If

            If bus_usuario_aprobo.ValorSeleccionado <> -1 Then
                _str_filtros += " and [id_usuario_aprobo] =" & bus_usuario_aprobo.ValorSeleccionado
            End If

            If bus_usuario_solicitante.ValorSeleccionado <> -1 Then
                _str_filtros += " and [id_usuario_solicitante] =" & bus_usuario_solicitante.ValorSeleccionado
            End If

            ' find a la tabla doc_estadoTipoDocumento
            If bus_estados.ValorSeleccionado > 0 Then
                ' This test uses > 0 rather than <> -1, so a cleared state lookup reading 0 or -1
                ' adds no condition.
                _str_filtros += " and [id_estadoTipoDocumento] =" & bus_estados.ValorSeleccionado
            End If

            Return _str_filtros

        End Function

        ''' <summary>
        ''' establecerToolTipAyuda: Establece los ToolTip de ayuda a cada uno de los controles del formulario
        ''' </summary>
        Private Sub establecerToolTipAyuda()
            'CAMPO Gasto

            Me.txt_gasto.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gas_gasto_gasto & "')"
            ' Clicking or focusing a box shows its help bubble, and leaving it or typing in it
            ' hides tbl_bocadillo. The texts come from res_campoAyuda and are inserted inside
            ' single-quoted JavaScript strings.
            Me.txt_gasto.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gas_gasto_gasto & "')"
            Me.txt_gasto.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            Me.txt_gasto.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            Me.txt_gasto_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gas_gasto_gasto_codigo & "')"
            Me.txt_gasto_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gas_gasto_gasto_codigo & "')"
            Me.txt_gasto_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            Me.txt_gasto_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            Me.txt_numero.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gas_gasto_numero & "')"
            Me.txt_numero.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gas_gasto_numero & "')"
            Me.txt_numero.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            Me.txt_numero.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
            ' The date and concepto controls take their help text through their own TextoBocadillo
            ' property instead of raw attributes.
            Me.fec_fecha_ff.TextoBocadillo = Resources.res_campoAyuda.gas_gasto_fecha_ff

            Me.txt_dias.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gas_gasto_dias & "')"
            Me.txt_dias.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gas_gasto_dias & "')"
            Me.txt_dias.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            Me.txt_dias.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            Me.txt_valor.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gas_gasto_valor & "')"
            Me.txt_valor.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gas_gasto_valor & "')"
            ' No onkeypress is set for txt_valor, so it keeps the pulsaNumero key filter set in
            ' s_inicializarControles and bus_tipogasto_seleccionar.
            Me.txt_valor.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"

            Me.txt_concepto.TextoBocadillo = Resources.res_campoAyuda.gas_gasto_concepto

            Me.rbl_consignado.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gas_gasto_consignado & "')"
            Me.rbl_consignado.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gas_gasto_consignado & "')"
            ' While the pointer is over the radio list, document.onmousedown is cleared, so
            ' clicking an option does not hide the bubble; leaving the list sets ocultar_bocadillo
            ' back as the handler.
            Me.rbl_consignado.Attributes.Item("onmouseover") = "document.onmousedown = null;"
            Me.rbl_consignado.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

            Me.bus_tipogasto.textoBocadillo = Resources.res_campoAyuda.gas_gasto_id_tipogasto
            Me.bus_usuario_aprobo.textoBocadillo = Resources.res_campoAyuda.gas_gasto_id_usuario_aprobo
            Me.bus_usuario_solicitante.textoBocadillo = Resources.res_campoAyuda.gas_gasto_id_usuario_solicitante

        End Sub

        ''' <summary>
        ''' quitarToolTipAyuda: Elimina el ToolTip de ayuda de cada uno de los controles del formulario
        ''' </summary>
        Private Sub quitarToolTipAyuda()
            ' Only the show triggers are removed. The onblur and onkeypress hide handlers, and the
            ' radio list's mouse handlers, stay in place and only hide the bubble.
            Me.txt_gasto.Attributes.Item("onclick") = ""
            Me.txt_gasto.Attributes.Item("onfocus") = ""

            Me.txt_gasto_codigo.Attributes.Item("onclick") = ""
            Me.txt_gasto_codigo.Attributes.Item("onfocus") = ""

            Me.txt_numero.Attributes.Item("onclick") = ""
            Me.txt_numero.Attributes.Item("onfocus") = ""

            Me.fec_fecha_ff.TextoBocadillo = ""

            Me.txt_dias.Attributes.Item("onclick") = ""
            Me.txt_dias.Attributes.Item("onfocus") = ""

            ' The value box's onkeypress is left alone, so its numeric key filter keeps working
            ' after help is turned off.
            Me.txt_valor.Attributes.Item("onclick") = ""
            Me.txt_valor.Attributes.Item("onfocus") = ""

            Me.txt_concepto.TextoBocadillo = ""

            Me.rbl_consignado.Attributes.Item("onclick") = ""
            Me.rbl_consignado.Attributes.Item("onfocus") = ""


            Me.bus_tipogasto.textoBocadillo = ""
            Me.bus_usuario_aprobo.textoBocadillo = ""
            Me.bus_usuario_solicitante.textoBocadillo = ""

        End Sub

        ''' <summary>
        ''' Shows the "from"/"to" captions and the upper-bound inputs for number, date, days and
        ''' value, and makes txt_valor visible. Callers can override this afterwards, as the
        ''' Busqueda branch does for the value field.
        ''' </summary>
        Private Sub s_mostrarControlesBusqueda()
            Me.lbl_numero_busDesde.Text = Resources.res_controles.desde
            Me.lbl_numero_busA.Text = Resources.res_controles.a
            Me.lbl_numero_busDesde.Visible = True
            Me.lbl_numero_busA.Visible = True
            Me.txt_numero_bus.Visible = True

            Me.lbl_fecha_ff_busDesde.Text = Resources.res_controles.desde
            Me.lbl_fecha_ff_busA.Text = Resources.res_controles.a
            Me.lbl_fecha_ff_busDesde.Visible = True
            Me.lbl_fecha_ff_busA.Visible = True
            Me.fec_fecha_ff_bus.Visible = True

            Me.lbl_dias_busDesde.Text = Resources.res_controles.desde
            Me.lbl_dias_busA.Text = Resources.res_controles.a
            Me.lbl_dias_busDesde.Visible = True
            Me.lbl_dias_busA.Visible = True
            Me.txt_dias_bus.Visible = True

            Me.lbl_valor_busDesde.Text = Resources.res_controles.desde
            Me.lbl_valor_busA.Text = Resources.res_controles.a
            Me.lbl_valor_busDesde.Visible = True
            Me.lbl_valor_busA.Visible = True
            Me.txt_valor_bus.Visible = True


            Me.txt_valor.Visible = True

        End Sub

        ''' <summary>
        ''' Also hides txt_valor itself, so each caller must show the value field again where it is
        ''' wanted; s_controlesBuscar and s_controlesEdicion do that.
        ''' </summary>
        Private Sub s_ocultarControlesBusqueda()

            Me.lbl_numero_busDesde.Visible = False
            Me.lbl_numero_busA.Visible = False
            Me.txt_numero_bus.Visible = False

            Me.lbl_fecha_ff_busDesde.Visible = False
            Me.lbl_fecha_ff_busA.Visible = False
            Me.fec_fecha_ff_bus.Visible = False

            Me.lbl_dias_busDesde.Visible = False
            Me.lbl_dias_busA.Visible = False
            Me.txt_dias_bus.Visible = False

            Me.lbl_valor_busDesde.Visible = False
            Me.lbl_valor_busA.Visible = False
            Me.txt_valor_bus.Visible = False
            Me.txt_valor.Visible = False

        End Sub
        ''' <summary>
        ''' Runs when a type is picked. The type's code decides the layout: "REG" hides the value
        ''' and sets it to 0, "ADG" shows an empty value box and applies the key filter again. Any
        ''' other code leaves the controls as they are.
        ''' </summary>
        Protected Sub bus_tipogasto_seleccionar(sender As Object, e As EventArgs) Handles bus_tipogasto.seleccionar
            Dim id_tipoGasto As String = bus_tipogasto.ValorSeleccionado
            ' The selected id goes through a String and CInt to load the type record; its code is
            ' then compared exactly and case-sensitively.
            Dim _tipogasto_capa As New capadatos.samm_datos.gas_tipoGasto(CInt(id_tipoGasto), web.f_int_usuarioActual)
            Dim _tipogasto_cod As String = _tipogasto_capa.a_str_tipoGasto_codigo
            If _tipogasto_cod.Equals("REG") Then
                lbl_valor.Visible = False
                txt_valor.Visible = False
                txt_valor.Text = 0
                ' The search range inputs follow the value field only while the form is in
                ' Busqueda.
                If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
                    Me.lbl_valor_busA.Visible = False
                    Me.lbl_valor_busDesde.Visible = False
                    Me.txt_valor_bus.Visible = False

                End If


            ElseIf _tipogasto_cod.Equals("ADG") Then
                ' Applies the same allowed characters and pulsaNumero handler as
                ' s_inicializarControles, so the value box filters keys again after the layout
                ' change.
                ftb_valor.ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres
                Me.txt_valor.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & Me.ftb_valor.ValidChars & "');"
                lbl_valor.Visible = True
                txt_valor.Visible = True
                txt_valor.Text = ""
                If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
                    Me.lbl_valor_busA.Visible = True
                    Me.lbl_valor_busDesde.Visible = True
                    Me.txt_valor_bus.Visible = True
                End If


            End If
        End Sub

        ''' <summary>
        ''' Used by Consulta and Busqueda. It makes the number and value boxes writable and shows
        ''' the value field, undoing what s_ocultarControlesBusqueda or s_controlesEdicion set.
        ''' </summary>
        Private Sub s_controlesBuscar()
            Me.txt_numero.ReadOnly = False

            Me.txt_valor.ReadOnly = False
            Me.txt_valor.Visible = True
            Me.lbl_valor.Visible = True
        End Sub

        ''' <summary>
        ''' Turns off the required checks on the date and the solicitante lookup, so searching or
        ''' viewing is never blocked by fields left empty. s_controlesEdicion turns them on again.
        ''' </summary>
        Private Sub s_quitarPropiedadesEdicion()
            'Mostrar la validación solo si el campo es obligatorio
            Me.fec_fecha_ff.a_bln_obligatorio = False
            Me.bus_usuario_solicitante.a_bln_obligatorio = False

        End Sub

        ''' <summary>
        ''' The number box is read-only because the number is assigned from the id on insert. The
        ''' record is loaded again from a_int_idRegistroSeleccionado. For type id 1 the value is
        ''' visible and writable only in state "NUE"; type id 2 hides it. Other ids keep the
        ''' visibility already set by the caller.
        ''' </summary>
        Private Sub s_controlesEdicion()
            Me.txt_numero.ReadOnly = True
            Me.txt_valor.ReadOnly = False
            Dim _gas_gasto As New gas_gasto(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

            If _gas_gasto.a_int_id_tipogasto = 1 Then
                Dim _doc_estadoTipoDocumento As New doc_estadoTipoDocumento(_gas_gasto.a_int_id_estadoTipoDocumento, -1)

                If Not _doc_estadoTipoDocumento.a_str_estadoTipoDocumento_codigo = "NUE" Then
                    Me.txt_valor.ReadOnly = True
                Else
                    Me.txt_valor.ReadOnly = False
                End If

                Me.txt_valor.Visible = True
                Me.lbl_valor.Visible = True

            ElseIf _gas_gasto.a_int_id_tipogasto = 2 Then
                Me.txt_valor.Visible = False
                Me.lbl_valor.Visible = False
            End If


            'Mostrar la validación solo si el campo es obligatorio
            Me.fec_fecha_ff.a_str_grupoValidacion = "form"
            Me.fec_fecha_ff.a_bln_obligatorio = True

            'Mostrar la validación solo si el campo es obligatorio
            Me.bus_usuario_solicitante.a_str_grupoValidacion = "form"
            Me.bus_usuario_solicitante.a_bln_obligatorio = True

            ' The solicitante lookup is bound again after its validation settings change.
            Me.bus_usuario_solicitante.s_enlazar()

        End Sub
    End Class
End Namespace
