' Backs a form for linking two catalogue spare parts, either as a replacement or as a superseded
' part, chosen by the query string. Page_Load reads the query string to preset the two part
' pickers and the mode, and binds an existing record when an id is given. Each picker selection
' runs the supersession checks and stores in view state whether saving is allowed. Saving writes
' the record and, in superseded mode, also rewrites references to the old part before closing the
' window. In search mode the Save button instead sends a filter built from the pickers to the
' grid.
Imports samm_logica
Imports samm_logica.Aplicacion
Imports capadatos.samm_datos
Imports website.samm_web
Imports controles
Imports System.Data.Common
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web

Namespace samm_componentes
Partial Class controles_seg_cat_reemplazo_N
    Inherits formularioASCX

    ''' <summary>
    ''' Set only by s_enlazar and not kept in view state, so on later postbacks it holds False.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    '''<summary>Determina si el registro es un reemplazo o un supercedido.</summary>
    Private Property m_bol_reemplazo As Boolean
        Get
            ' CBool of a missing view-state entry gives False, so the mode reads as superseded
            ' until s_esReemplazo stores it.
            Return CBool(ViewState("m_bol_reemplazo"))
        End Get
        Set(p_bol_reemplazo As Boolean)
            ViewState("m_bol_reemplazo") = p_bol_reemplazo
        End Set
    End Property

    '''<summary>Determina si el usuario puede crear un supercedido bajo ciertas condiciones.</summary>
    Private Property m_bol_puedeSuperceder As Boolean
        Get
            ' Also False until a picker selection event has run, so s_guardarFormulario refuses to
            ' save before then.
            Return CBool(ViewState("m_bol_puedeSuperceder"))
        End Get
        Set(p_bol_puedeSuperceder As Boolean)
            ViewState("m_bol_puedeSuperceder") = p_bol_puedeSuperceder
        End Set
    End Property

    Dim m_repuesto As Repuestos

    ''' <summary>
    ''' The Repuestos helper is rebuilt on every request because page fields do not survive
    ''' postbacks, while the picker and query-string setup run only on the first request.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' se crea una instancia de la clase repuesto.
        m_repuesto = New Repuestos()

        If Not Page.IsPostBack Then
            Call s_inicializarControles()

            ' parametro de ID
            If Request.QueryString("id") <> "" Then
                ' The query-string value is converted implicitly to the Integer parameter, and
                ' s_enlazar ignores ids of zero or less.
                Call s_enlazar(Request.QueryString("id"))
            End If
        End If
    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        ' s_guardarFormulario can throw on a failed save, and then the grid event is not raised.
        If a_enu_estadoFormulario = enu_estadoFormulario.inserta Then
            ' inserta y actualiza el valor seleccionado
            Call s_guardarFormulario()
            ' actualiza la grilla
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            ' In search mode nothing is saved, and the grid gets the SQL condition from
            ' f_str_obtenerFiltro.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#Region " Sub & Function "

    Sub s_inicializarControles()
        lbl_id_catalogo_repuesto.Text = Resources.res_metadata.cat_reemplazo_id_catalogo_repuesto
        lbl_id_catalogo_repuesto_1.Text = Resources.res_metadata.cat_reemplazo_id_catalogo_repuesto_1
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        ' Runs before s_enlazar in Page_Load, so the mode flag and any preselected part are set
        ' before a record is bound.
        s_esReemplazo()
    End Sub

    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.consulta Then

            Call s_ocultarControlesBusqueda()

            ' The CSS class follows the form state: "_blo" in consulta, "_bus" in busqueda and
            ' empty in inserta.
            bus_catalogo_repuesto.CssClass = "_blo"
            bus_catalogo_repuesto_1.CssClass = "_blo"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then

            Call s_limpiarControles()
            Call s_mostrarControlesBusqueda()

            bus_catalogo_repuesto.CssClass = "_bus"
            bus_catalogo_repuesto_1.CssClass = "_bus"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.inserta Then

            Call s_ocultarControlesBusqueda()

            bus_catalogo_repuesto.CssClass = ""
            bus_catalogo_repuesto_1.CssClass = ""
        End If

        ' Runs after the state-specific block so that the pickers post back only when the form is
        ' in inserta state.
        s_controlesParaRemmplazo()
    End Sub

    Public Overrides Sub s_limpiarControles()
        bus_catalogo_repuesto.s_limpiar()
        bus_catalogo_repuesto_1.s_limpiar()
    End Sub

    Public Overrides Sub Focus()
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            ' The uid from the loaded record decides editability, and that choice picks both how
            ' the pickers are filled and the form state.
            Dim objcat_reemplazo As New cat_reemplazo(p_int_idRegistro, web.f_int_usuarioActual())
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = objcat_reemplazo.f_str_getUid
            m_bol_registroEditable = f_bol_registroEditable(a_str_uid, "cat_reemplazo")
            ' si el registro no es editable se consultan los valores auxiliares de las listas
            If Not m_bol_registroEditable Then objcat_reemplazo.f_str_enlazarAuxiliares()

            ' An editable record fills the pickers with selected ids and clears their text, while
            ' a read-only record shows only the auxiliary descriptions loaded above.
            If m_bol_registroEditable Then
                bus_catalogo_repuesto.ValorSeleccionado = objcat_reemplazo.a_int_id_catalogo_repuesto
                bus_catalogo_repuesto.a_str_texto = ""
            Else
                bus_catalogo_repuesto.a_str_texto = objcat_reemplazo.a_str_catalogo_repuesto_aux
            End If
            If m_bol_registroEditable Then
                bus_catalogo_repuesto_1.ValorSeleccionado = objcat_reemplazo.a_int_id_catalogo_repuesto_1
                bus_catalogo_repuesto_1.a_str_texto = ""
            Else
                bus_catalogo_repuesto_1.a_str_texto = objcat_reemplazo.a_str_catalogo_repuesto_1_aux
            End If

            'estado del formulario
            ' si el registro no existe
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.inserta
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.inserta
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.consulta
                End If
            Else
                ' A record that cannot be edited always opens in consulta state, whatever the
                ' user's permissions.
                a_enu_estadoFormulario = enu_estadoFormulario.consulta
            End If

        End If
    End Sub

    ''' <summary>
    ''' Checks run in this order: same part on both pickers, then the supersession permission. Each
    ''' failure leaves its message in lbl_mensaje and saves nothing.
    ''' </summary>
    Public Sub s_guardarFormulario()

        ' verifica si los repuestos son iguales.
        If f_bol_repuestosIguales() Then
            lbl_mensaje.Text = Resources.res_mensajes.repuestosIguales
            Exit Sub
        Else
            lbl_mensaje.Text = ""
        End If

        If Not m_bol_puedeSuperceder Then
            lbl_mensaje.Text = Resources.res_mensajes.estadoNoPermitidoGuardar
            Exit Sub
        End If

        Dim objcat_reemplazo As New cat_reemplazo(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())
        Dim p_str_resultadoGuardar As String = ""

        ' tipo Reemplazo
        If m_bol_reemplazo Then
            ' Type 1 marks a replacement and type 2 a superseded part.
            objcat_reemplazo.a_int_id_tipoReemplazo = 1
        Else
            objcat_reemplazo.a_int_id_tipoReemplazo = 2
        End If

        ' repuesto supercido
        If bus_catalogo_repuesto.ValorSeleccionado <> -1 Then
            objcat_reemplazo.a_int_id_catalogo_repuesto = bus_catalogo_repuesto.ValorSeleccionado
        End If

        ' repuesto reemplazo
        If bus_catalogo_repuesto_1.ValorSeleccionado <> -1 Then
            objcat_reemplazo.a_int_id_catalogo_repuesto_1 = bus_catalogo_repuesto_1.ValorSeleccionado
        End If

        ' For a new record the insert call is made only in replacement mode. A new superseded link
        ' makes no insert or update call here, and the result string stays empty.
        If a_int_idRegistroSeleccionado = 0 Then
            If m_bol_reemplazo Then
                p_str_resultadoGuardar = objcat_reemplazo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
            End If
        Else
            p_str_resultadoGuardar = objcat_reemplazo.f_strActualizar(Nothing)
        End If

        If p_str_resultadoGuardar <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & p_str_resultadoGuardar)
        End If
        ' actualiza el valor seleccionado. SE SUPONE QUE ES UN INSERTAR.  
        If a_int_idRegistroSeleccionado <> objcat_reemplazo.a_int_id Then
            a_int_idRegistroSeleccionado = objcat_reemplazo.a_int_id
            Call s_cambiarEstadoControles()
        End If

        ' se actualiza informacion del repuesto.
        If Not m_bol_reemplazo Then
            s_actualizarReferencias()
        End If

        ' cierra el formulario, solo cuando se guarda correctamente el registro.
        If p_str_resultadoGuardar = "" AndAlso lbl_mensaje.Text = "" Then
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If

    End Sub

    ''' <summary>
    ''' Starts from "1=1" so each condition can be appended with "and". For example, with the
    ''' pickers at 5 and 7 the result is "1=1 and [id_catalogo.repuesto] =5 and
    ''' [id_catalogo.repuesto_1] =7", and with neither selected it is just "1=1".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim p_str_sql As String = "1=1"

        If bus_catalogo_repuesto.ValorSeleccionado <> -1 Then
            p_str_sql &= " and [id_catalogo.repuesto] =" & bus_catalogo_repuesto.ValorSeleccionado
        End If

        If bus_catalogo_repuesto_1.ValorSeleccionado <> -1 Then
            p_str_sql &= " and [id_catalogo.repuesto_1] =" & bus_catalogo_repuesto_1.ValorSeleccionado
        End If

        Return p_str_sql
    End Function

    Private Sub establecerToolTipAyuda()
        ' Help texts are shown only while chb_ayudaCampo is checked. quitarToolTipAyuda clears
        ' them with empty strings.
        bus_catalogo_repuesto.textoBocadillo = Resources.res_campoAyuda.cat_reemplazo_id_catalogo_repuesto
        bus_catalogo_repuesto_1.textoBocadillo = Resources.res_campoAyuda.cat_reemplazo_id_catalogo_repuesto_1
    End Sub

    Private Sub quitarToolTipAyuda()
        bus_catalogo_repuesto.textoBocadillo = ""
        bus_catalogo_repuesto_1.textoBocadillo = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()

    End Sub

    Private Sub s_ocultarControlesBusqueda()

    End Sub

    ''' <summary>
    ''' evento seleccionar
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub bus_catalogo_repuesto_seleccionar(sender As Object, e As System.EventArgs) Handles bus_catalogo_repuesto.seleccionar
        ' The first message comes from the supersession calculation for the part just chosen, and
        ' it replaces any earlier message.
        lbl_mensaje.Text = m_repuesto.f_str_calcularSupercedido(bus_catalogo_repuesto.ValorSeleccionado, web.f_str_empresaActual("cat_reemplazo"))

        If Not m_bol_reemplazo Then
            ' In superseded mode the validation of the pair is appended. Saving is allowed only
            ' when both messages are empty, so any message from the first call also blocks it.
            lbl_mensaje.Text += m_repuesto.f_str_validarSupercedido(bus_catalogo_repuesto.ValorSeleccionado, bus_catalogo_repuesto_1.ValorSeleccionado, web.f_str_empresaActual("cat_reemplazo"))

            If lbl_mensaje.Text = "" Then
                m_bol_puedeSuperceder = True
            Else
                m_bol_puedeSuperceder = False
            End If
        Else
            ' Replacement mode skips the pair validation and always allows saving.
            m_bol_puedeSuperceder = True
        End If

    End Sub

    ''' <summary>
    ''' evento seleccionar
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub bus_catalogo_repuesto_1_seleccionar(sender As Object, e As System.EventArgs) Handles bus_catalogo_repuesto_1.seleccionar

        ' Mirrors bus_catalogo_repuesto_seleccionar for the second picker, with the same
        ' permission rule.
        lbl_mensaje.Text = m_repuesto.f_str_calcularSupercedido(bus_catalogo_repuesto_1.ValorSeleccionado, web.f_str_empresaActual("cat_reemplazo"))

        If Not m_bol_reemplazo Then

            lbl_mensaje.Text += m_repuesto.f_str_validarSupercedido(bus_catalogo_repuesto.ValorSeleccionado, bus_catalogo_repuesto_1.ValorSeleccionado, web.f_str_empresaActual("cat_reemplazo"))

            If lbl_mensaje.Text = "" Then
                m_bol_puedeSuperceder = True
            Else
                m_bol_puedeSuperceder = False
            End If
        Else
            m_bol_puedeSuperceder = True
        End If
    End Sub

    Private Sub s_controlesParaRemmplazo()
        If a_enu_estadoFormulario = enu_estadoFormulario.inserta Then
            ' The pickers raise their seleccionar events only when they post back, so the
            ' supersession checks run only in inserta state.
            bus_catalogo_repuesto.a_bol_postBack = True
            bus_catalogo_repuesto_1.a_bol_postBack = True
        Else
            bus_catalogo_repuesto.a_bol_postBack = False
            bus_catalogo_repuesto_1.a_bol_postBack = False
        End If
    End Sub

    Private Sub s_esReemplazo()
        ' repE presets the second picker and repO the first. If both are present, only repE is
        ' used. CInt throws if the value is not numeric.
        If Request.QueryString("repE") <> "" Then
            bus_catalogo_repuesto_1.a_str_filtros = "id=" & CInt(Request.QueryString("repE")).ToString()
            bus_catalogo_repuesto_1.ValorSeleccionado = Request.QueryString("repE")
        ElseIf Request.QueryString("repO") <> "" Then
            bus_catalogo_repuesto.a_str_filtros = "id=" & CInt(Request.QueryString("repO")).ToString()
            bus_catalogo_repuesto.ValorSeleccionado = Request.QueryString("repO")
        End If


        ' "r" selects replacement and hides chb_supercedidoPrincipal, and "s" selects superseded
        ' and shows it. Any other non-empty value changes neither, so the flag keeps its stored
        ' value.
        If Request.QueryString("t") <> "" Then
            If Request.QueryString("t") = "r" Then
                m_bol_reemplazo = True
                chb_supercedidoPrincipal.Visible = False
            ElseIf Request.QueryString("t") = "s" Then
                m_bol_reemplazo = False
                chb_supercedidoPrincipal.Visible = True
            End If
        Else
            ' por defecto es reemplazo
            m_bol_reemplazo = True
            chb_supercedidoPrincipal.Visible = False
        End If

    End Sub

    Private Function f_bol_repuestosIguales() As Boolean
        Dim p_bol_repuestosIguales As Boolean

        ' Two unselected pickers (both -1) also count as equal, so saving with neither part chosen
        ' stops at this check.
        If bus_catalogo_repuesto.ValorSeleccionado = bus_catalogo_repuesto_1.ValorSeleccionado Then
            p_bol_repuestosIguales = True
        Else
            p_bol_repuestosIguales = False
        End If

        Return p_bol_repuestosIguales
    End Function

    Private Sub s_actualizarReferencias()
        ' se actualizan todos los registro en el módulo de seguimiento (contratos, repuestos, kardex y detalles de oferta) 
        If m_repuesto.f_bol_actualizarDetalles(bus_catalogo_repuesto.ValorSeleccionado, bus_catalogo_repuesto_1.ValorSeleccionado, chb_supercedidoPrincipal.Checked, web.f_str_empresaActual("cat_reemplazo")) Then
            lbl_mensaje.Text = ""
            'si se actualiza todo.
            If m_repuesto.f_bol_crearNuevasReferencias(bus_catalogo_repuesto.ValorSeleccionado, bus_catalogo_repuesto_1.ValorSeleccionado, chb_supercedidoPrincipal.Checked, web.f_int_usuarioActual(), web.f_str_empresaActual("cat_reemplazo"), web.f_str_licencia(True)) Then
                lbl_mensaje.Text = ""
                ' se crean nuevos registros de repuesto.
                If Request.QueryString("nx") <> "" Then
                    ' When nx is given, the opener receives the record id and a callback name
                    ' built from nx, which is escaped for the JavaScript string, before the window
                    ' closes.
                    CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
                Else
                    CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
                End If
            Else
                lbl_mensaje.Text = Resources.res_mensajes.errorGuardar
            End If
        Else
            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar
        End If


    End Sub
#End Region

End Class
End Namespace
