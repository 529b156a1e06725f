' Edits, shows and searches one equ_detalleAlquiler record inside a user control whose mode
' (Editar, Visualizar or Buscar) is held in the base class's a_enu_estadoFormulario. On the first
' request Page_Load sets captions and input rules. s_parametrosURL then reads the query string
' and, when given an id, calls s_enlazar, which loads the record, locks controls by rental state
' through s_estadoFormulario and picks the final mode. s_cambiarEstadoControles restyles and
' toggles the inputs for each mode. imbGuardar_Click either writes the inputs back through
' s_guardarFormulario or turns them into a filter string with f_str_obtenerFiltro, and then raises
' OnActualizaGrilla.
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Public Class controles_seg_equ_detalleAlquiler_N
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Set and read only inside s_enlazar. It is a plain field, not kept in ViewState, so on every
    ''' postback it starts again as False.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Propiedades"
    Private Property m_int_idEquipoAnterior() As Integer
        Get
            Return ViewState("m_int_idEquipoAnterior")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idEquipoAnterior") = value
        End Set
    End Property

    ''' <summary>
    ''' Bodega id taken from the "bdga" query-string parameter and kept in ViewState so it survives
    ''' postbacks. Until it is set, the ViewState entry is Nothing, which converts to 0, and
    ''' s_seleccionarEquipo then takes its no-bodega branch.
    ''' </summary>
    Private Property m_int_idBodega() As Integer
        Get
            Return ViewState("m_int_idBodega")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idBodega") = value
        End Set
    End Property
#End Region

#Region "Eventos"

    ''' <summary>
    ''' Evento de inicialización
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Initialisation and URL binding run only on the first request. On postbacks the controls
        ' keep their state from ViewState, and running s_enlazar again would overwrite what the
        ' user has entered.
        If Not IsPostBack Then
            s_inicializarControles()

            ' Runs after s_inicializarControles, because the record binding it may trigger writes
            ' into the same controls whose captions and visibility were just set.
            s_parametrosURL()
        End If

    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' In Editar the record is saved, then OnActualizaGrilla is raised with command
        ' "guardarRegistro" and an empty argument. In Buscar the command is "ActualizaGrilla" and
        ' the argument is the filter text. In Visualizar the button does nothing. If
        ' s_guardarFormulario throws, the event is not raised.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Editar Then
            s_guardarFormulario()
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))

        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro))
        End If

    End Sub


    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Turns the field help bubbles on or off; see establecerToolTipAyuda and
        ' quitarToolTipAyuda.
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' Choosing a tercero narrows the sucursal and equipo lists to that tercero (see
    ''' s_filtrarXtercero).
    ''' </summary>
    Protected Sub bus_tercero_seleccionar(sender As Object, e As System.EventArgs) Handles bus_tercero.seleccionar
        s_filtrarXtercero(bus_tercero.ValorSeleccionado)
    End Sub

    ''' <summary>
    ''' After an equipo is picked, its a_str_equipo is copied into txt_detalleAlquiler, and any
    ''' other bookings of the same equipo are listed as a notice.
    ''' </summary>
    Protected Sub bus_equipo_seleccionar(sender As Object, e As System.EventArgs) Handles bus_equipo.seleccionar
        Dim str_mensaje As String = ""
        Dim obj_equipo As New equ_equipo(bus_equipo.ValorSeleccionado, samm_web.web.f_int_usuarioActual)


        txt_detalleAlquiler.Text = obj_equipo.a_str_equipo

        ' Selects active detail rows for the same equipo that meet three conditions: their
        ' alquiler document differs from the current record's, their document state code is not
        ' CER or CAN, and their estadoAlquiler is Verde (passed as its integer value). The current
        ' record is reloaded from a_int_idRegistroSeleccionado only to read the document id used
        ' for that exclusion.
        Dim dtt_detalle As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres("active = 1 and id_equipo = '" & obj_equipo.a_int_id & "' and [id_documento.alquiler] <> '" & New equ_detalleAlquiler(Me.a_int_idRegistroSeleccionado, CInt(samm_web.web.f_str_empresaActual)).a_int_id_documento_alquiler & "' and doc_documento_alquiler_id_estadoTipoDocumento  in (select id from doc_estadotipoDocumento where id_tipoDocumento in (select id from doc_tipoDocumento where tipoDocumento_codigo = 'doc_documento_alquiler'and estadoTipoDocumento_codigo not in ('CER','CAN') ) and estadoAlquiler in ('" & CInt(samm_logica.doc_Alquiler.enu_estadoAlquiler.Verde) & "'))", "", "", samm_web.web.f_str_empresaActual)

        If dtt_detalle.Rows.Count > 0 Then

            For Each dtr_detalle As DataRow In dtt_detalle.Rows
                ' Each row becomes one line built from several parts: a resource label keyed by
                ' the lowercased detalleAlquiler_codigo, the document prefix-number, the tercero
                ' and the dispatch date. Only this data part is HTML-encoded. The break tag is
                ' appended after encoding so that it renders as markup.
                str_mensaje &= HttpUtility.HtmlEncode(samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", LCase(dtr_detalle.Item("detalleAlquiler_codigo"))) & " " & dtr_detalle.Item("doc_documento_alquiler_prefijo") & "-" & dtr_detalle.Item("doc_documento_alquiler_documento_numero") & " " & dtr_detalle.Item("ter_tercero_tercero") & ", Despacho para: " & dtr_detalle.Item("fechaDespacho_ff")) & "  </br> "
            Next 'realiza un ciclo recorriendo cada fila de la tabla dtr_detalle
            ' InnerHtml is used because the text carries break tags. When no rows match, the label
            ' is hidden, which also clears a notice left by an earlier pick.
            lbl_mensaje.InnerHtml = str_mensaje
            lbl_mensaje.Visible = True
        Else
            lbl_mensaje.Visible = False
        End If

    End Sub

#End Region

#Region "Metodos Generador"
    ''' <summary>
    ''' Sets captions from resources and the starting visibility of the inputs. It is called from
    ''' Page_Load on the first request only.
    ''' </summary>
    Public Sub s_inicializarControles()

        lbl_detalleAlquiler.Text = Resources.res_metadata.equ_detallealquiler_detallealquiler
        lbl_detalleAlquiler_codigo.Text = Resources.res_metadata.equ_detallealquiler_detallealquiler_codigo
        lbl_id_equipo.Text = Resources.res_metadata.equ_detallealquiler_id_equipo
        lbl_id_alquiler.Text = Resources.res_metadata.equ_detallealquiler_id_alquiler
        lbl_id_sucursal.Text = Resources.res_metadata.equ_detallealquiler_id_sucursal
        lbl_id_tercero.Text = Resources.res_metadata.equ_detallealquiler_id_tercero
        lbl_ValorHoraStandBy.Text = Resources.res_metadata.equ_detallealquiler_valorhorastandby
        ' ValidChars for the filtered box is set to the current culture's currency decimal
        ' separator. When that separator is a comma, a client-side pulsaNumero key handler is also
        ' attached; with a dot, no handler is added. The same pattern repeats below for
        ' valorPeriodo and valorMulta.
        ftb_ValorHoraStandBy.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_ValorHoraStandBy.ValidChars = "," Then
            txt_ValorHoraStandBy.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_valorPeriodo.Text = Resources.res_metadata.equ_detallealquiler_valorperiodo
        ftb_valorPeriodo.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_valorPeriodo.ValidChars = "," Then
            txt_valorPeriodo.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_valorMulta.Text = Resources.res_metadata.equ_detallealquiler_valormulta
        ftb_valorMulta.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_valorMulta.ValidChars = "," Then
            txt_valorMulta.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_fechaDespacho_ff.Text = Resources.res_metadata.equ_detallealquiler_fechadespacho_ff
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        lbl_fechaInicioFacturacion_ff.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_detallealquiler_fechainiciofactura_fh")
        lbl_fechaDespacho_ff.Visible = True
        fec_fechaDespacho_ff.Visible = True
        fec_fechaDespacho_ff.a_bol_ignorarHora = False
        ' The three amount fields and their required validators start hidden and disabled, so they
        ' cannot block a save while they are not shown.
        lbl_ValorHoraStandBy.Visible = False
        lbl_valorMulta.Visible = False
        lbl_valorPeriodo.Visible = False
        txt_valorPeriodo.Visible = False
        txt_valorMulta.Visible = False
        txt_ValorHoraStandBy.Visible = False
        rfv_ValorHoraStandBy.Enabled = False
        rfv_valorMulta.Enabled = False
        rfv_valorPeriodo.Enabled = False
        bus_sucursal.a_bol_recursivoTodoelArbol = True
        lbl_fechaDevolucion_ff.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_detallealquiler_fechadevolucion_ff")
    End Sub

    ''' <summary>
    ''' The base handling runs first. Each mode then gives every input a CSS suffix: "_blo" for
    ''' Visualizar, "_bus" for Buscar and none for Editar. Only Editar makes tercero, sucursal and
    ''' alquiler required; the other two modes clear that flag.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Visualizar Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_detalleAlquiler.CssClass = "txt_formulario_blo"
            txt_detalleAlquiler_codigo.CssClass = "txt_formulario_blo"
            bus_equipo.CssClass = "_blo"
            bus_alquiler.CssClass = "_blo"
            bus_sucursal.CssClass = "_blo"
            bus_tercero.CssClass = "_blo"
            txt_ValorHoraStandBy.CssClass = "txt_precio_blo"
            txt_valorPeriodo.CssClass = "txt_precio_blo"
            txt_valorMulta.CssClass = "txt_precio_blo"
            fec_fechaDespacho_ff.CssClass = "txt_fecha_blo"
            fec_fechaDespacho_ff.CssClassHora = "txt_hora_blo"
            fec_fechaDevolucion_ff.CssClass = "txt_fecha_blo"
            fec_fechaDevolucion_ff.CssClassHora = "txt_hora_blo"
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            ' Clearing first stops values left over from a viewed or edited record from turning
            ' into search conditions, because f_str_obtenerFiltro reads these same controls.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_detalleAlquiler.CssClass = "txt_formulario_bus"
            txt_detalleAlquiler_codigo.CssClass = "txt_formulario_bus"
            bus_equipo.CssClass = "_bus"
            bus_alquiler.CssClass = "_bus"
            bus_sucursal.CssClass = "_bus"
            bus_tercero.CssClass = "_bus"
            txt_ValorHoraStandBy.CssClass = "txt_precio_bus"
            txt_valorPeriodo.CssClass = "txt_precio_bus"
            txt_valorMulta.CssClass = "txt_precio_bus"

            fec_fechaDespacho_ff.CssClass = "txt_fecha_bus"
            fec_fechaDespacho_ff.CssClassHora = "txt_hora_bus"
            fec_fechaDevolucion_ff.CssClass = "txt_fecha_bus"
            fec_fechaDevolucion_ff.CssClassHora = "txt_hora_bus"
            ftb_valorMulta.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            ftb_valorMulta.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            ftb_valorPeriodo.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Editar Then
            s_ocultarControlesBusqueda()
            s_controlesEdicion()


            txt_detalleAlquiler.CssClass = "txt_formulario"
            txt_detalleAlquiler_codigo.CssClass = "txt_formulario"
            bus_equipo.CssClass = ""
            bus_alquiler.CssClass = ""
            bus_sucursal.CssClass = ""
            bus_tercero.CssClass = ""
            txt_ValorHoraStandBy.CssClass = "txt_precio"
            txt_valorPeriodo.CssClass = "txt_precio"
            txt_valorMulta.CssClass = "txt_precio"
            fec_fechaDespacho_ff.CssClass = "txt_fecha"
            fec_fechaDespacho_ff.CssClassHora = "txt_hora"
            fec_fechaDevolucion_ff.CssClass = "txt_fecha"
            fec_fechaDevolucion_ff.CssClassHora = "txt_hora"
            ' In Editar the allowed characters come from Aplicacion.f_str_validarCaracteres
            ' instead of the culture's currency separator used at start-up and in Buscar.
            ftb_ValorHoraStandBy.ValidChars = Aplicacion.f_str_validarCaracteres
            ftb_valorMulta.ValidChars = Aplicacion.f_str_validarCaracteres
            ftb_valorPeriodo.ValidChars = Aplicacion.f_str_validarCaracteres
        End If
    End Sub


    ''' <summary>
    ''' Empties every main input, including fec_fechaInicioFacturacion_ff. CDate(Nothing) yields the
    ''' default Date value. The _bus range inputs are not reset here.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()

        txt_detalleAlquiler.Text = ""
        txt_detalleAlquiler_codigo.Text = ""
        bus_equipo.s_limpiar()
        bus_alquiler.s_limpiar()
        bus_sucursal.s_limpiar()
        bus_tercero.s_limpiar()
        txt_ValorHoraStandBy.Text = ""
        txt_valorPeriodo.Text = ""
        txt_valorMulta.Text = ""

        fec_fechaDespacho_ff.FechaSeleccionada = CDate(Nothing)
        fec_fechaInicioFacturacion_ff.FechaSeleccionada = CDate(Nothing)
        fec_fechaDevolucion_ff.FechaSeleccionada = CDate(Nothing)
    End Sub

    ''' <summary>
    ''' Moves client-side focus to the first text box through its rendered ClientID.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()

        Me.SetFocus(txt_detalleAlquiler.ClientID)

    End Sub
    ''' <summary>
    ''' Loads a record into the form and decides whether it can be edited; an id of zero or less
    ''' leaves the form untouched. The uid is set before f_bol_registroEditable is called because
    ''' that call uses it. The editability flag then decides, for each lookup, one of two things:
    ''' set a selectable value and blank its text, or show only the stored _aux text that
    ''' f_str_enlazarAuxiliares fills.
    ''' </summary>
    Public Sub s_enlazar(p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim t_obj_equ_detalleAlquiler As New equ_detalleAlquiler(p_int_idRegistro, samm_web.web.f_int_usuarioActual)

            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = t_obj_equ_detalleAlquiler.f_str_getUid

            ' Enables or locks controls according to the equipo's rental state before any value is
            ' written into them.
            s_estadoFormulario(t_obj_equ_detalleAlquiler)

            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "equ_detalleAlquiler")

            If Not m_bol_registroEditable Then
                t_obj_equ_detalleAlquiler.f_str_enlazarAuxiliares()
            End If

            txt_detalleAlquiler.Text = t_obj_equ_detalleAlquiler.a_str_detalleAlquiler

            txt_detalleAlquiler_codigo.Text = t_obj_equ_detalleAlquiler.a_str_detalleAlquiler_codigo


            bus_alquiler.ValorSeleccionado = t_obj_equ_detalleAlquiler.a_int_id_documento_alquiler

            If m_bol_registroEditable Then
                s_seleccionarEquipo(t_obj_equ_detalleAlquiler)
            Else
                bus_equipo.a_str_texto = t_obj_equ_detalleAlquiler.a_str_equipo_aux
            End If

            If m_bol_registroEditable Then
                bus_alquiler.ValorSeleccionado = t_obj_equ_detalleAlquiler.a_int_id_documento_alquiler
                bus_alquiler.a_str_texto = ""
            Else
                bus_alquiler.a_str_texto = t_obj_equ_detalleAlquiler.a_str_documento_alquiler_aux
            End If


            If m_bol_registroEditable Then
                bus_sucursal.ValorSeleccionado = t_obj_equ_detalleAlquiler.a_int_id_sucursal
                bus_sucursal.a_str_texto = ""
            Else
                bus_sucursal.a_str_texto = t_obj_equ_detalleAlquiler.a_str_sucursal_aux
            End If


            If m_bol_registroEditable Then
                bus_tercero.ValorSeleccionado = t_obj_equ_detalleAlquiler.a_int_id_tercero
                bus_tercero.a_str_texto = ""
                ' Limits the sucursal choices to those of this record's tercero.
                bus_sucursal.a_str_filtros = "id_tercero=" & bus_tercero.ValorSeleccionado
            Else
                bus_tercero.a_str_texto = t_obj_equ_detalleAlquiler.a_str_tercero_aux
            End If
            ' Shows the first positive amount among valorPeriodo, valorMes and valorHora,
            ' formatted as currency in the current culture. For example, valorPeriodo 0 and
            ' valorMes 1500 shows 1500 as currency. If all three are zero, the box keeps its
            ' current text. On save, s_guardarFormulario writes this box back to
            ' a_dbl_valorPeriodo only.
            If t_obj_equ_detalleAlquiler.a_dbl_valorPeriodo > 0 Then
                txt_valorPeriodo.Text = String.Format("{0:C}", t_obj_equ_detalleAlquiler.a_dbl_valorPeriodo)
            ElseIf t_obj_equ_detalleAlquiler.a_dbl_valorMes > 0 Then
                txt_valorPeriodo.Text = String.Format("{0:C}", t_obj_equ_detalleAlquiler.a_dbl_valorMes)
            ElseIf t_obj_equ_detalleAlquiler.a_dbl_valorHora > 0 Then
                txt_valorPeriodo.Text = String.Format("{0:C}", t_obj_equ_detalleAlquiler.a_dbl_valorHora)
            End If
            txt_ValorHoraStandBy.Text = String.Format("{0:C}", t_obj_equ_detalleAlquiler.a_dbl_ValorHoraStandBy)

            txt_valorMulta.Text = String.Format("{0:C}", t_obj_equ_detalleAlquiler.a_dbl_valorMulta)

            ' A date equal to 01/01/1900 counts as unset and leaves the date control as it was.
            If t_obj_equ_detalleAlquiler.a_dat_fechaDespacho_ff <> "01/01/1900" Then fec_fechaDespacho_ff.FechaSeleccionada = t_obj_equ_detalleAlquiler.a_dat_fechaDespacho_ff

            If t_obj_equ_detalleAlquiler.a_dat_fechaInicioFactura_fh <> "01/01/1900" Then fec_fechaInicioFacturacion_ff.FechaSeleccionada = t_obj_equ_detalleAlquiler.a_dat_fechaInicioFactura_fh

            If t_obj_equ_detalleAlquiler.a_dat_fechaDevolucion_ff <> "01/01/1900" Then fec_fechaDevolucion_ff.FechaSeleccionada = t_obj_equ_detalleAlquiler.a_dat_fechaDevolucion_ff


            ' Picks the final mode. An editable record goes to Editar when the user may create (id
            ' 0) or may edit (id above 0), and otherwise to Visualizar. A record that is not
            ' editable always goes to Visualizar.
            If m_bol_registroEditable Then

                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Editar
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Editar
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Visualizar
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.Visualizar
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only when the record's rental state is Verde, the equipo list is narrowed to the record's
    ''' a_int_id_catalogo. With a bodega id, the filter also requires ter_sucursal_paraAlquiler=1
    ''' and ties id_sucursal to that id through gen_bodega. Without one, it uses the
    ''' ter_tercero_comprador_esEmpresapropia conditions instead. In other states the control keeps
    ''' whatever filter it had. The record's equipo is selected in every case.
    ''' </summary>
    Private Sub s_seleccionarEquipo(t_obj_equ_detalleAlquiler As equ_detalleAlquiler)

        If t_obj_equ_detalleAlquiler.a_int_estadoalquiler = doc_Alquiler.enu_estadoAlquiler.Verde Then
            If m_int_idBodega > 0 Then
                bus_equipo.a_str_filtroTemporal = "[id_catalogo.equipo]= '" & t_obj_equ_detalleAlquiler.a_int_id_catalogo & "' and ter_sucursal_paraAlquiler=1 and id_sucursal in (select id_sucursal from gen_bodega where id_sucursal = " & m_int_idBodega & " )"
            Else
                bus_equipo.a_str_filtroTemporal = "[id_catalogo.equipo]= '" & t_obj_equ_detalleAlquiler.a_int_id_catalogo & "' and ((ter_tercero_comprador_esEmpresapropia=1 and ter_sucursal_paraAlquiler=1) or (ter_tercero_comprador_esEmpresapropia=1 and id_tercero<>id_tercero_comprador))"
            End If

        End If


        bus_equipo.ValorSeleccionado = t_obj_equ_detalleAlquiler.a_int_id_equipo
        bus_equipo.a_str_texto = ""

    End Sub

    ''' <summary>
    ''' Copies the form into an equ_detalleAlquiler loaded by the selected id (a new one when the id
    ''' is 0), then inserts or updates it. A lookup value of -1 or an empty text box leaves the
    ''' loaded field unchanged, so blanking an input does not clear the stored value. Amounts go
    ''' through CDbl, which raises an error on text it cannot parse.
    ''' </summary>
    Public Sub s_guardarFormulario()

        Dim obj_equ_detalleAlquiler As New equ_detalleAlquiler(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim str_mensaje As String = ""

        obj_equ_detalleAlquiler.a_str_detalleAlquiler = txt_detalleAlquiler.Text
        obj_equ_detalleAlquiler.a_str_detalleAlquiler_codigo = txt_detalleAlquiler_codigo.Text

        If bus_equipo.ValorSeleccionado <> -1 Then obj_equ_detalleAlquiler.a_int_id_equipo = bus_equipo.ValorSeleccionado
        If bus_alquiler.ValorSeleccionado <> -1 Then obj_equ_detalleAlquiler.a_int_id_documento_alquiler = bus_alquiler.ValorSeleccionado
        If bus_sucursal.ValorSeleccionado <> -1 Then obj_equ_detalleAlquiler.a_int_id_sucursal = bus_sucursal.ValorSeleccionado
        If bus_tercero.ValorSeleccionado <> -1 Then obj_equ_detalleAlquiler.a_int_id_tercero = bus_tercero.ValorSeleccionado

        If txt_ValorHoraStandBy.Text <> "" Then obj_equ_detalleAlquiler.a_dbl_ValorHoraStandBy = CDbl(txt_ValorHoraStandBy.Text)

        If txt_valorPeriodo.Text <> "" Then obj_equ_detalleAlquiler.a_dbl_valorPeriodo = CDbl(txt_valorPeriodo.Text)

        If txt_valorMulta.Text <> "" Then obj_equ_detalleAlquiler.a_dbl_valorMulta = CDbl(txt_valorMulta.Text)

        If fec_fechaDespacho_ff.Texto <> "" Then obj_equ_detalleAlquiler.a_dat_fechaDespacho_ff = fec_fechaDespacho_ff.FechaSeleccionada

        If fec_fechaDevolucion_ff.Texto <> "" Then obj_equ_detalleAlquiler.a_dat_fechaDevolucion_ff = fec_fechaDevolucion_ff.FechaSeleccionada

        If fec_fechaInicioFacturacion_ff.Texto <> "" Then obj_equ_detalleAlquiler.a_dat_fechaInicioFactura_fh = fec_fechaInicioFacturacion_ff.FechaSeleccionada

        ' An insert needs f_str_licencia and f_str_empresaActual; a record that already has an id
        ' goes through f_strActualizar. An empty returned string is treated as success.
        If Me.a_int_idRegistroSeleccionado = 0 Then
            str_mensaje = obj_equ_detalleAlquiler.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)
        ElseIf str_mensaje = "" Then
            str_mensaje = obj_equ_detalleAlquiler.f_strActualizar(Nothing)
        End If

        If str_mensaje <> "" Then
            ' A non-empty message ends the save with an exception, so imbGuardar_Click never
            ' raises its grid refresh.
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_mensaje)
        End If

        ' After an insert the object carries the new id. Storing it and re-running
        ' s_cambiarEstadoControles makes later saves update this row instead of inserting again.
        If Me.a_int_idRegistroSeleccionado <> obj_equ_detalleAlquiler.a_int_id Then
            Me.a_int_idRegistroSeleccionado = obj_equ_detalleAlquiler.a_int_id
            s_cambiarEstadoControles()
        End If

        ' With an "nx" parameter, the window passes the id to window.opener.capturarNuevoID
        ' together with a callback name made of s_busquedaAvanzada_ plus the encoded nx, then
        ' closes. For example, id 42 and nx "x" give
        ' capturarNuevoID('42','s_busquedaAvanzada_x()'). Without "nx" the window only closes.
        If Request.QueryString("nx") <> "" Then
            DirectCast(Me.Page.Master, website.samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & Me.a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
        Else
            DirectCast(Me.Page.Master, website.samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If



        If str_mensaje = "" Then
            DirectCast(Me.Page.Master, website.samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If

    End Sub
    ''' <summary>
    ''' Aligns trazabilidad rows with the detail's dates and returns the collected error text, which
    ''' is empty when every step succeeds. For a Despachado equipo, it first checks
    ''' Equipo.f_str_horometroValido at the dispatch date. If that passes, each row with the same
    ''' equipo and document, id_tipotrazabilidad 6 and the same sucursal gets the dispatch date.
    ''' Entregado works the same way with the return date and rows whose sucursal differs. Other
    ''' states change nothing.
    ''' </summary>
    Private Function f_str_actualizarTraza(p_obj_detalleAlquiler As equ_detalleAlquiler, p_int_idUsuario As Integer) As String
        Dim enu_estado As doc_Alquiler.enu_estadoEquipo = Equipo.f_enu_estadoAlquilerEquipo(p_obj_detalleAlquiler.a_int_id_equipo, p_obj_detalleAlquiler.a_int_id_documento_alquiler)
        Dim str_resultado As String = ""

        If enu_estado = doc_Alquiler.enu_estadoEquipo.Despachado Then
            str_resultado = Equipo.f_str_horometroValido(0, p_obj_detalleAlquiler.a_int_id_equipo, p_obj_detalleAlquiler.a_dat_fechaDespacho_ff)

            Dim dtt_trazabilidad = equ_trazabilidad.f_dttequ_trazabilidades("id_equipo=" & p_obj_detalleAlquiler.a_int_id_equipo & " and [id_documento.alquiler]=" & p_obj_detalleAlquiler.a_int_id_documento_alquiler & " and id_tipotrazabilidad=6 and id_sucursal=" & p_obj_detalleAlquiler.a_int_id_sucursal, "", "id", "")

            If str_resultado = "" Then
                For Each dtr_trazabilidad As DataRow In dtt_trazabilidad.Rows
                    Dim obj_trazabilidad As equ_trazabilidad = New equ_trazabilidad(dtr_trazabilidad("id"), p_int_idUsuario)
                    obj_trazabilidad.a_dat_fecha_ff = p_obj_detalleAlquiler.a_dat_fechaDespacho_ff
                    str_resultado += obj_trazabilidad.f_strActualizar(Nothing)
                Next
            End If
        ElseIf enu_estado = doc_Alquiler.enu_estadoEquipo.Entregado Then
            str_resultado = Equipo.f_str_horometroValido(0, p_obj_detalleAlquiler.a_int_id_equipo, p_obj_detalleAlquiler.a_dat_fechaDevolucion_ff)
            If str_resultado = "" Then
                Dim dtt_trazabilidad = equ_trazabilidad.f_dttequ_trazabilidades("id_equipo=" & p_obj_detalleAlquiler.a_int_id_equipo & " and [id_documento.alquiler]=" & p_obj_detalleAlquiler.a_int_id_documento_alquiler & " and id_tipotrazabilidad=6 and id_sucursal<>" & p_obj_detalleAlquiler.a_int_id_sucursal, "", "id", "")
                For Each dtr_trazabilidad As DataRow In dtt_trazabilidad.Rows
                    Dim obj_trazabilidad As equ_trazabilidad = New equ_trazabilidad(dtr_trazabilidad("id"), p_int_idUsuario)
                    obj_trazabilidad.a_dat_fecha_ff = p_obj_detalleAlquiler.a_dat_fechaDevolucion_ff
                    str_resultado += obj_trazabilidad.f_strActualizar(Nothing)
                Next
            End If
        End If
        Return str_resultado
    End Function
    ''' <summary>
    ''' Builds a WHERE-style condition from the search inputs. Starting from "1=1" lets every clause
    ''' be appended with " and " whether or not another came before. With nothing filled in, the
    ''' result is just "1=1".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String = "1=1"

        If txt_detalleAlquiler.Text <> "" Then
            ' Text matches are partial, using LIKE '%...%'. Single quotes are doubled so the value
            ' stays inside the SQL literal; for example, a'b becomes like '%a''b%'.
            str_filtro &= " and [detalleAlquiler] like '%" & txt_detalleAlquiler.Text.Replace("'", "''") & "%'"
        End If

        If txt_detalleAlquiler_codigo.Text <> "" Then
            str_filtro &= " and [detalleAlquiler_codigo] like '%" & txt_detalleAlquiler_codigo.Text.Replace("'", "''") & "%'"
        End If


        ' A value of -1 marks a lookup with nothing selected, and such lookups add no condition.
        If bus_equipo.ValorSeleccionado <> -1 Then
            str_filtro &= " and [id_equipo] =" & bus_equipo.ValorSeleccionado
        End If

        If bus_alquiler.ValorSeleccionado <> -1 Then
            str_filtro &= " and [id_documento.alquiler] =" & bus_alquiler.ValorSeleccionado
        End If

        If bus_sucursal.ValorSeleccionado <> -1 Then
            str_filtro &= " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
        End If

        If bus_tercero.ValorSeleccionado <> -1 Then
            str_filtro &= " and [id_tercero] =" & bus_tercero.ValorSeleccionado
        End If

        ' Each amount is a range: the main box gives the lower bound and its _bus twin the upper
        ' bound. The text is parsed in the current culture and written in InvariantCulture, so
        ' "1,5" typed under a comma-decimal culture reaches SQL as 1.5. Empty or non-numeric text
        ' adds no condition.
        If txt_ValorHoraStandBy.Text <> "" And IsNumeric(txt_ValorHoraStandBy.Text) Then
            str_filtro &= " and [ValorHoraStandBy] >= " & CDbl(txt_ValorHoraStandBy.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If

        If txt_ValorHoraStandBy_bus.Text <> "" And IsNumeric(txt_ValorHoraStandBy_bus.Text) Then
            str_filtro &= " and [ValorHoraStandBy] <= " & CDbl(txt_ValorHoraStandBy_bus.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        If txt_valorPeriodo.Text <> "" And IsNumeric(txt_valorPeriodo.Text) Then
            str_filtro &= " and [valorPeriodo] >= " & CDbl(txt_valorPeriodo.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If

        If txt_valorPeriodo_bus.Text <> "" And IsNumeric(txt_valorPeriodo_bus.Text) Then
            str_filtro &= " and [valorPeriodo] <= " & CDbl(txt_valorPeriodo_bus.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        If txt_valorMulta.Text <> "" And IsNumeric(txt_valorMulta.Text) Then
            str_filtro &= " and [valorMulta] >= " & CDbl(txt_valorMulta.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If

        If txt_valorMulta_bus.Text <> "" And IsNumeric(txt_valorMulta_bus.Text) Then
            str_filtro &= " and [valorMulta] <= " & CDbl(txt_valorMulta_bus.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If

        ' Dates are written as dd/MM/yyyy and converted with style 103, which SQL Server reads day
        ' first, so day and month are not swapped. The dispatch date has both bounds, the
        ' invoicing start date only an upper bound from its _bus control, and the return date only
        ' a lower bound.
        If fec_fechaDespacho_ff.Texto <> "" Then
            str_filtro &= " and [fechaDespacho_ff] >= convert(smalldatetime, '" & Format(fec_fechaDespacho_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        If fec_fechaDespacho_ff_bus.Texto <> "" Then
            str_filtro &= " and [fechaDespacho_ff] <= convert(smalldatetime, '" & Format(fec_fechaDespacho_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        If fec_fechaInicioFacturacion_ff_bus.Texto <> "" Then
            str_filtro &= " and [fechaInicioFactura_ff]<= convert(smalldatetime, '" & Format(fec_fechaInicioFacturacion_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fechaDevolucion_ff.Texto <> "" Then
            str_filtro &= " and [fechaDevolucion_ff] >= convert(smalldatetime, '" & Format(fec_fechaDevolucion_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        Return str_filtro
    End Function
#End Region

#Region "Metodos"

    ''' <summary>
    ''' Each field's help text appears on click or focus and hides on blur or key press; the lookup
    ''' and date controls take the text through their own properties. Setting onkeypress here
    ''' replaces the pulsaNumero handler that s_inicializarControles may have attached to the three
    ''' amount boxes.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_detalleAlquiler.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_detallealquiler_detallealquiler & "')"
        txt_detalleAlquiler.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_detallealquiler_detallealquiler & "')"
        txt_detalleAlquiler.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_detalleAlquiler.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_detalleAlquiler_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_detallealquiler_detallealquiler_codigo & "')"
        txt_detalleAlquiler_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_detallealquiler_detallealquiler_codigo & "')"
        txt_detalleAlquiler_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_detalleAlquiler_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        bus_equipo.textoBocadillo = Resources.res_campoAyuda.equ_detallealquiler_id_equipo

        bus_alquiler.textoBocadillo = Resources.res_campoAyuda.equ_detallealquiler_id_alquiler

        bus_sucursal.textoBocadillo = Resources.res_campoAyuda.equ_detallealquiler_id_sucursal

        bus_tercero.textoBocadillo = Resources.res_campoAyuda.equ_detallealquiler_id_tercero

        txt_ValorHoraStandBy.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_detallealquiler_valorhorastandby & "')"
        txt_ValorHoraStandBy.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_detallealquiler_valorhorastandby & "')"
        txt_ValorHoraStandBy.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_ValorHoraStandBy.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_valorPeriodo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_detallealquiler_valorperiodo & "')"
        txt_valorPeriodo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_detallealquiler_valorperiodo & "')"
        txt_valorPeriodo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_valorPeriodo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_valorMulta.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_detallealquiler_valormulta & "')"
        txt_valorMulta.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_detallealquiler_valormulta & "')"
        txt_valorMulta.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_valorMulta.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        fec_fechaDespacho_ff.TextoBocadillo = Resources.res_campoAyuda.equ_detallealquiler_fechadespacho_ff
        fec_fechaDevolucion_ff.TextoBocadillo = Resources.res_campoAyuda.equ_detallealquiler_fechadevolucion_ff
    End Sub

    ''' <summary>
    ''' Clears only the click and focus handlers. The blur and key-press hide handlers remain, and
    ''' pulsaNumero is not attached again.
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        txt_detalleAlquiler.Attributes("onclick") = ""
        txt_detalleAlquiler.Attributes("onfocus") = ""
        txt_detalleAlquiler_codigo.Attributes("onclick") = ""
        txt_detalleAlquiler_codigo.Attributes("onfocus") = ""
        bus_equipo.textoBocadillo = ""
        bus_alquiler.textoBocadillo = ""
        bus_sucursal.textoBocadillo = ""
        bus_tercero.textoBocadillo = ""
        txt_ValorHoraStandBy.Attributes("onclick") = ""
        txt_ValorHoraStandBy.Attributes("onfocus") = ""
        txt_valorPeriodo.Attributes("onclick") = ""
        txt_valorPeriodo.Attributes("onfocus") = ""
        txt_valorMulta.Attributes("onclick") = ""
        txt_valorMulta.Attributes("onfocus") = ""
        fec_fechaDespacho_ff.TextoBocadillo = ""
        fec_fechaDevolucion_ff.TextoBocadillo = ""
    End Sub

    ''' <summary>
    ''' Shows the range captions and the upper-bound inputs that f_str_obtenerFiltro reads in Buscar
    ''' mode.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

        lbl_ValorHoraStandBy_busDesde.Text = Resources.res_controles.desde
        lbl_ValorHoraStandBy_busA.Text = Resources.res_controles.a
        lbl_ValorHoraStandBy_busDesde.Visible = True
        lbl_ValorHoraStandBy_busA.Visible = True
        txt_ValorHoraStandBy_bus.Visible = True
        lbl_valorPeriodo_busDesde.Text = Resources.res_controles.desde
        lbl_valorPeriodo_busA.Text = Resources.res_controles.a
        lbl_valorPeriodo_busDesde.Visible = True
        lbl_valorPeriodo_busA.Visible = True
        txt_valorPeriodo_bus.Visible = True
        lbl_valorMulta_busDesde.Text = Resources.res_controles.desde
        lbl_valorMulta_busA.Text = Resources.res_controles.a
        lbl_valorMulta_busDesde.Visible = True
        lbl_valorMulta_busA.Visible = True
        txt_valorMulta_bus.Visible = True
        lbl_fechaDespacho_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaDespacho_ff_busA.Text = Resources.res_controles.a

        lbl_fechaDespacho_ff_busDesde.Visible = True
        lbl_fechaDespacho_ff_busA.Visible = True

        lbl_fechaInicioFacturacion_ff_busA.Visible = True
        lbl_fechaInicioFacturacion_ff_busDesde.Visible = True

        fec_fechaDespacho_ff_bus.Visible = True
        fec_fechaInicioFacturacion_ff_bus.Visible = True

    End Sub


    ''' <summary>
    ''' Hides the same range inputs in the modes other than Buscar.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()

        lbl_ValorHoraStandBy_busDesde.Visible = False
        lbl_ValorHoraStandBy_busA.Visible = False
        txt_ValorHoraStandBy_bus.Visible = False
        lbl_valorPeriodo_busDesde.Visible = False
        lbl_valorPeriodo_busA.Visible = False
        txt_valorPeriodo_bus.Visible = False
        lbl_valorMulta_busDesde.Visible = False
        lbl_valorMulta_busA.Visible = False
        txt_valorMulta_bus.Visible = False
        lbl_fechaDespacho_ff_busDesde.Visible = False
        lbl_fechaDespacho_ff_busA.Visible = False
        fec_fechaDespacho_ff_bus.Visible = False

        lbl_fechaDespacho_ff_busDesde.Visible = False
        lbl_fechaDespacho_ff_busA.Visible = False


        lbl_fechaInicioFacturacion_ff_busA.Visible = False
        lbl_fechaInicioFacturacion_ff_busDesde.Visible = False

        fec_fechaDespacho_ff_bus.Visible = False
        fec_fechaInicioFacturacion_ff_bus.Visible = False
    End Sub

#End Region

    ''' <summary>
    ''' Lee los parametros que vienen de la URL para inicializar la pagina
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_parametrosURL()
        ' Read before "id" so that s_enlazar, through s_seleccionarEquipo, already has the bodega
        ' when it builds the equipo filter.
        If Request.QueryString("bdga") <> "" Then
            m_int_idBodega = Request.QueryString("bdga")
        End If

        ' The query-string text reaches s_enlazar's Integer parameter by implicit conversion, so
        ' non-numeric text raises an error.
        If Request.QueryString("id") <> "" Then
            bus_alquiler.a_str_filtros = ""
            s_enlazar(Request.QueryString("id"))
        End If

        ' Applied after any record binding. It fixes the alquiler to the given document, limits
        ' the lookup to that id and makes it required; CInt raises an error on non-numeric text.
        If Request.QueryString("alq") <> "" Then
            bus_alquiler.a_str_filtros = "id=" & CInt(Request.QueryString("alq"))
            bus_alquiler.ValorSeleccionado = Request.QueryString("alq")
            bus_alquiler.a_bln_obligatorio = True
        End If
    End Sub

    ''' <summary>
    ''' For example, tercero 7 with sucursal 3 selected gives the equipo filter "id_tercero=7 and
    ''' id_sucursal=3"; with no sucursal (value 0 or less) the filter is just "id_tercero=7". The
    ''' equipo selection is cleared and both lookups are rebound so their lists follow the new
    ''' filters.
    ''' </summary>
    Private Sub s_filtrarXtercero(p_int_idTercero As Integer)
        bus_sucursal.a_str_filtros = "id_tercero=" & p_int_idTercero

        If bus_sucursal.ValorSeleccionado > 0 Then
            bus_equipo.a_str_filtroTemporal = "id_tercero=" & p_int_idTercero & " and id_sucursal=" & bus_sucursal.ValorSeleccionado
        Else
            bus_equipo.a_str_filtroTemporal = "id_tercero=" & p_int_idTercero
        End If

        bus_equipo.s_limpiar()
        bus_equipo.s_limpiar()
        bus_sucursal.s_enlazar()
        bus_equipo.s_enlazar()
    End Sub

    ''' <summary>
    ''' Works from the sucursal side. It clears the equipo, filters it by this sucursal and, when a
    ''' tercero is selected, by that tercero as well, then rebinds.
    ''' </summary>
    Private Sub s_filtrarXSucursal(p_int_idScursal As Integer)
        bus_equipo.s_limpiar()

        If bus_tercero.ValorSeleccionado > 0 Then
            bus_equipo.a_str_filtroTemporal = "id_tercero=" & bus_tercero.ValorSeleccionado & " and id_sucursal=" & p_int_idScursal
        Else
            bus_equipo.a_str_filtroTemporal = "id_sucursal=" & p_int_idScursal
        End If
        bus_equipo.s_enlazar()
    End Sub
    ''' <summary>
    ''' Locks or unlocks inputs by the state Equipo.f_enu_estadoAlquilerEquipo reports for this
    ''' equipo and document; alquiler and tercero are always locked. With an equipo set:
    ''' Anulado_Verde disables saving, Amarillo locks everything except the return date, and Verde
    ''' unlocks the equipo and both dates. With no equipo, a record with a_bol_esSerializado set in
    ''' Verde gets sucursal and equipo unlocked. States not matched leave the controls as they were.
    ''' </summary>
    Private Sub s_estadoFormulario(p_detalle As equ_detalleAlquiler)

        Dim enu_estadoAlquiler As samm_logica.enu_estadosAlquiler = samm_logica.Equipo.f_enu_estadoAlquilerEquipo(p_detalle.a_int_id_equipo, p_detalle.a_int_id_documento_alquiler)

        bus_alquiler.a_bol_deshabilitar = True
        bus_tercero.a_bol_deshabilitar = True

        If p_detalle.a_int_id_equipo > 0 Then
            If enu_estadoAlquiler = samm_logica.enu_estadosAlquiler.Anulado_Verde Then
                imbGuardar.Enabled = False
            ElseIf enu_estadoAlquiler = samm_logica.enu_estadosAlquiler.Amarillo Then
                fec_fechaInicioFacturacion_ff.a_bol_deshabilitar = True
                bus_equipo.a_bol_deshabilitar = True
                fec_fechaDespacho_ff.a_bol_deshabilitar = True
                fec_fechaDevolucion_ff.a_bol_deshabilitar = False
                bus_sucursal.a_bol_deshabilitar = True
            ElseIf enu_estadoAlquiler = samm_logica.enu_estadosAlquiler.Verde Then
                bus_equipo.a_bol_deshabilitar = False
                fec_fechaDespacho_ff.a_bol_deshabilitar = False
                fec_fechaDevolucion_ff.a_bol_deshabilitar = False
            End If

        ElseIf p_detalle.a_bol_esSerializado AndAlso enu_estadoAlquiler = samm_logica.enu_estadosAlquiler.Verde Then
            bus_sucursal.a_bol_deshabilitar = False
            bus_equipo.a_bol_deshabilitar = False
        End If
    End Sub
    ''' <summary>
    ''' Makes tercero, sucursal and alquiler required within validation group "form".
    ''' s_quitarPropiedadesEdicion resets only the required flag and leaves the group as set.
    ''' </summary>
    Private Sub s_controlesEdicion()
        bus_tercero.a_str_grupoValidacion = "form"
        bus_tercero.a_bln_obligatorio = True
        bus_sucursal.a_str_grupoValidacion = "form"
        bus_sucursal.a_bln_obligatorio = True
        bus_alquiler.a_str_grupoValidacion = "form"
        bus_alquiler.a_bln_obligatorio = True
    End Sub
    Private Sub s_quitarPropiedadesEdicion()
        bus_tercero.a_bln_obligatorio = False
        bus_sucursal.a_bln_obligatorio = False
        bus_alquiler.a_bln_obligatorio = False
    End Sub
End Class
End Namespace
