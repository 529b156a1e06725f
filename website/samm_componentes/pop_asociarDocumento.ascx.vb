' Popup control that either links a document to a parent document or unlinks it from its current
' parent. The parameter "registro|padre" picks the mode. With padre 0 it builds a filter from the
' document's tercero, sucursal, equipo, subtype and existing children, and binds the bus_padre
' picker to it. Otherwise it hides the picker and shows a confirmation. Both accept buttons go
' through s_guardarPadre, and one also opens the state-change popup. Filter values live in
' ViewState, so each checkbox postback can rebuild the filter.
Imports website.Resources
Imports capadatos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_doc_pop_asociarDocumento
    Inherits Componente

    ''' <summary>
    ''' Parent id of the document being edited; 0 means association mode and anything else means
    ''' unlink mode. ViewState keeps it across postbacks, and an unset key reads as 0.
    ''' </summary>
    Public Property a_int_padre() As Integer

        Get

            Return ViewState("a_int_padre")

        End Get

        Set(ByVal p_int As Integer)

            ViewState("a_int_padre") = p_int

        End Set

    End Property

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)


        MyBase.s_establecerParametro(p_str)
        ' Expects at least one "|": for "57|0", registro is 57 and padre is 0. Without a "|",
        ' Split(...)(1) raises IndexOutOfRangeException.
        a_int_idRegistro = p_str.Split("|")(0)
        a_int_padre = p_str.Split("|")(1)

        ' Saves the raw parameter so Page_Load can rebuild this state on a later postback.
        a_obj_pop.a_str_parametro = p_str

        s_inicializarControles()
    End Sub

#Region "Propiedades"


    Public Property a_int_tercero As Integer

        Get
            Return ViewState("a_int_tercero")
        End Get

        Set(ByVal p_int As Integer)
            ViewState("a_int_tercero") = p_int
        End Set

    End Property

    Public Property a_int_sucursal As Integer

        Get
            Return ViewState("a_int_sucursal")
        End Get

        Set(ByVal p_d As Integer)
            ViewState("a_int_sucursal") = p_d
        End Set

    End Property

    Public Property a_int_equipo As Integer

        Get
            Return ViewState("a_int_equipo")
        End Get

        Set(ByVal p_int As Integer)
            ViewState("a_int_equipo") = p_int
        End Set

    End Property

    ''' <summary>
    ''' Exclusion clause for the document's children; left unset when it has none. An unset String
    ''' reads as Nothing, which VB's "=" treats as equal to "".
    ''' </summary>
    Public Property a_str_filtrotemp As String

        Get
            Return ViewState("a_str_filtrotemp")
        End Get

        Set(ByVal p_int As String)
            ViewState("a_str_filtrotemp") = p_int
        End Set

    End Property

    ''' <summary>
    ''' Holds a String even though its name says Integer. It is concatenated as-is into the flow
    ''' subqueries of f_str_filtroChecked.
    ''' </summary>
    Public Property a_int_subtipoDoc As String

        Get
            Return ViewState("a_int_subtipoDoc")
        End Get

        Set(ByVal p_int As String)
            ViewState("a_int_subtipoDoc") = p_int
        End Set

    End Property

#End Region

    Public Sub s_inicializarControles()

        If a_int_padre = 0 Then

            pnl_filtros.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "panelAsociarDoc")

            chb_cliente.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "filtroAsociarCliente")

            chb_sucursal.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "filtroAsociarSucursal")

            chb_equipo.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "filtroAsociarEquipo")

            lbl_advertencia.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "advertirNoReplicaciones")

            Dim document As DataTable = capadatos.samm_datos.doc_documento.f_dtt_documentoshijos(a_int_idRegistro)

            If document.Rows.Count > 0 Then
                ' Excludes existing children and the document itself. With children 8 and 9 and
                ' registro 57, the clause becomes " id not in(8,9,57)", so a child or the document
                ' cannot be chosen as parent.
                a_str_filtrotemp = " id not in(" & Miscelanea.f_str_campoToComas(document.DefaultView.Table, "id", ",") & "," & a_int_idRegistro & ")"
            End If

            document = Nothing

            Dim _doc_documento As New capadatos.samm_datos.doc_documento(a_int_idRegistro, -1)

            ' All three filter values start from the document's own data, so the first binding
            ' already restricts candidates by tercero, sucursal and equipo.
            a_int_tercero = _doc_documento.a_int_id_tercero_cliente
            a_int_sucursal = f_int_obtenerSucursal(_doc_documento.a_int_id, _doc_documento.a_int_id_tipodocumento())
            a_int_equipo = f_int_obtenerEquipo(_doc_documento.a_int_id, _doc_documento.a_int_id_tipodocumento())
            a_int_subtipoDoc = _doc_documento.a_int_id_subtipoDocumento

            _doc_documento = Nothing
            lbl_padre.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_documento")
            ' The candidate ids come from v_documentosPadreAsociar, narrowed by the clause built
            ' in f_str_filtroChecked.
            bus_padre.a_str_filtroTemporal = " id in(select id from v_documentosPadreAsociar where " & f_str_filtroChecked() & ")"
            bus_padre.s_enlazar()
            bus_padre.Visible = True
            lbl_padre.Visible = True
            pnl_filtros.Visible = True
            pnl_aceptar_cambiarEstado.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "aceptar_asociar_cambiarEstado")
            pnl_sinCambioEstado.GroupingText = String.Empty
        Else
            bus_padre.Visible = False
            lbl_padre.Visible = False
            pnl_filtros.Visible = False
            ' In unlink mode lbl_mensaje holds a confirmation text. s_guardarPadre clears it
            ' before checking the result.
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "validarDesvincular")
            pnl_aceptar_cambiarEstado.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "aceptar_desasociar_cambiarEstado")
            pnl_sinCambioEstado.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "aceptar_desasociar_sincambiarEstado")

        End If


    End Sub

    Protected Sub bti_aceptar_cambiarEstado_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar_cambiarEstado.Click

        s_guardarPadre()
        ' An empty label after s_guardarPadre means the link succeeded, and only then does the
        ' state-change popup open for the same document.
        If lbl_mensaje.Text = "" Then

            Dim _doc As New capadatos.samm_datos.doc_documento(a_int_idRegistro, 1)

            ' DirectCast requires the hosting page to be a FormularioASPX; any other page throws
            ' InvalidCastException.
            With DirectCast(Page, FormularioASPX).popup

                .a_bol_mostrarSAMM = False
                .a_str_titulo = Resources.res_etiquetas_doc.pop_cambiarEstado & " - " & _doc.a_str_prefijo & " - " & _doc.a_int_documento_numero
                .a_str_control = "doc/pop_cambiarEstado.ascx"
                .a_str_parametro = a_int_idRegistro
                .a_bol_visible = True

            End With

        End If

    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click

        s_guardarPadre()

    End Sub

    Private Sub s_guardarPadre()

        lbl_mensaje.Text = ""
        Dim _str_Resultado As String = ""

        ' Association passes the picked parent and True. Unlinking passes 0 and False. In both
        ' cases an empty result string means success.
        If a_int_padre = 0 Then


            _str_Resultado = samm_logica.Documento.f_str_AsociarDesasociarDOCPADRE(a_int_idRegistro, bus_padre.ValorSeleccionado, _
                                                                                       web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True), True, _
                                                                                       web.f_str_textoDesdeArchivoRecurso("res_mensajes", "asociarDoc"))
            If _str_Resultado = "" Then
                ' Raises the accept event with the document id so the host can react to the
                ' change.
                OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("cambioEstado", a_int_idRegistro))
            Else

                lbl_mensaje.Text = f_str_armarMensaje(_str_Resultado)

            End If

        Else
            _str_Resultado = samm_logica.Documento.f_str_AsociarDesasociarDOCPADRE(a_int_idRegistro, 0, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True), _
                                                                                   False, web.f_str_textoDesdeArchivoRecurso("res_mensajes", "desasociarDoc"))

            If _str_Resultado = "" Then

                OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("cambioEstado", a_int_idRegistro))

            Else

                lbl_mensaje.Text = f_str_armarMensaje(_str_Resultado)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Turns a "|"-separated list of message keys into resource texts joined by "&lt;/br&gt;". For
    ''' "errA||errB", empty parts are skipped, giving "|textA|textB". The leading "|" is removed and
    ''' the rest is replaced, giving "textA&lt;/br&gt;textB". Input with only separators returns "".
    ''' </summary>
    Private Function f_str_armarMensaje(ByVal p_str_mensaje As String) As String
        Dim valor As String = ""

        For Each mensaje As String In p_str_mensaje.Split("|")

            If mensaje <> "" Then

                valor = valor & "|" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", mensaje)

            End If

        Next

        If valor <> "" Then

            valor = valor.Remove(0, 1)
            valor = valor.Replace("|", "</br>")

        End If

        Return valor

    End Function

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' On postback, a registro id that reads 0 means the parameter has not been applied on this
        ' request. The saved parameter is replayed, which also re-runs s_inicializarControles and
        ' rebinds the picker.
        If Page.IsPostBack AndAlso a_int_idRegistro = 0 Then

            s_establecerParametro(a_obj_pop.a_str_parametro)

        End If

    End Sub

    Protected Sub chb_cliente_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_cliente.CheckedChanged

        ' Ticking reloads the value from the document; unticking stores 0, which
        ' f_str_filtroChecked turns into a match-all clause.
        If chb_cliente.Checked Then

            Dim _doc_documento As New capadatos.samm_datos.doc_documento(a_int_idRegistro, -1)

            a_int_tercero = _doc_documento.a_int_id_tercero_cliente

        Else
            a_int_tercero = 0

        End If

        bus_padre.a_str_filtroTemporal = " id in(select id from v_documentosPadreAsociar where " & f_str_filtroChecked() & ")"
        bus_padre.s_enlazar()

    End Sub

    Protected Sub chb_sucursal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_sucursal.CheckedChanged

        If chb_sucursal.Checked Then


            Dim _doc_documento As New capadatos.samm_datos.doc_documento(a_int_idRegistro, 1)

            ' Returns 0 for a document type with no sucursal, so that filter is dropped even when
            ' ticked.
            a_int_sucursal = f_int_obtenerSucursal(a_int_idRegistro, _doc_documento.a_int_id_tipodocumento())

        Else
            a_int_sucursal = 0

        End If


        bus_padre.a_str_filtroTemporal = " id in(select id from v_documentosPadreAsociar where " & f_str_filtroChecked() & ")"
        bus_padre.s_enlazar()
    End Sub

    Protected Sub chb_equipo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_equipo.CheckedChanged

        If chb_equipo.Checked Then

            Dim _doc_documento As New capadatos.samm_datos.doc_documento(a_int_idRegistro, 1)

            ' Only type codes 1, 2 and 4 carry an equipo; any other type yields 0, and the equipo
            ' clause matches all rows.
            a_int_equipo = f_int_obtenerEquipo(a_int_idRegistro, _doc_documento.a_int_id_tipodocumento())

        Else
            a_int_equipo = 0

        End If


        bus_padre.a_str_filtroTemporal = " id in(select id from v_documentosPadreAsociar where " & f_str_filtroChecked() & ")"
        bus_padre.s_enlazar()
    End Sub

    Private Function f_str_filtroChecked() As String

        ' Each zero id becomes " 1 = 1 " so the chain of "and" stays valid while that filter is
        ' off. Example: tercero 12, equipo 0, sucursal 3, no child filter → " id_cliente = 12 and
        ' 1 = 1  and  id_sucursal = 3 and ...". The last two subqueries keep only documents whose
        ' subtype and state are origins of an active flow into this document's subtype.
        Return IIf(a_str_filtrotemp = "", "", a_str_filtrotemp & " and ") & IIf(a_int_tercero = 0, " 1 = 1 ", _
               " id_cliente = " & a_int_tercero) & " and " & _
               IIf(a_int_equipo = 0, " 1 = 1 ", " id_equipo = " & a_int_equipo) & " and " & _
               IIf(a_int_sucursal = 0, " 1 = 1 ", " id_sucursal = " & a_int_sucursal) & _
               " and id_subtipoDocumento in (select id_subtipoDocumento_origen from doc_flujodocumento where active=1 and " & _
               " id_subtipoDocumento_destino= " & a_int_subtipoDoc & ")" & _
               " and id_estadoTipoDocumento in (select id_estadoTipoDocumento_origen from doc_flujodocumento where active=1 " & _
               "and id_subtipoDocumento_destino=" & a_int_subtipoDoc & ")"

    End Function

    Private Function f_int_obtenerSucursal(ByVal p_int_idDocumento As Integer, ByVal p_int_tipoDocumento As Integer) As Integer

        Dim _int_sucursal As Integer = 0

        ' Each type code from 1 to 7 loads its own typed record to read the sucursal; any other
        ' code leaves 0.
        Select Case p_int_tipoDocumento
            Case 1

                Dim _doc_documento_solicitud As New capadatos.samm_datos.doc_documento_solicitud(p_int_idDocumento, 1)
                _int_sucursal = _doc_documento_solicitud.a_int_id_sucursal

            Case 2

                Dim _doc_documento_ot As New capadatos.samm_datos.doc_documento_ot(p_int_idDocumento, 1)
                _int_sucursal = _doc_documento_ot.a_int_id_sucursal

            Case 3

                Dim _doc_documento_requisicion As New capadatos.samm_datos.doc_documento_requisicion(p_int_idDocumento, 1)
                _int_sucursal = _doc_documento_requisicion.a_int_id_sucursal

            Case 4

                Dim _doc_documento_cotizacion As New capadatos.samm_datos.doc_documento_cotizacion(p_int_idDocumento, 1)
                _int_sucursal = _doc_documento_cotizacion.a_int_id_sucursal

            Case 5

                Dim _doc_documento_entrada As New capadatos.samm_datos.doc_documento_entrada(p_int_idDocumento, 1)
                _int_sucursal = _doc_documento_entrada.a_int_id_sucursal


            Case 6

                Dim _doc_documento_salida As New capadatos.samm_datos.doc_documento_salida(p_int_idDocumento, 1)
                _int_sucursal = _doc_documento_salida.a_int_id_sucursal

            Case 7

                Dim _doc_documento_ordencompra As New capadatos.samm_datos.doc_documento_ordenCompra(p_int_idDocumento, 1)
                _int_sucursal = _doc_documento_ordencompra.a_int_id_sucursal

        End Select

        Return _int_sucursal

    End Function

    Private Function f_int_obtenerEquipo(ByVal p_int_idDocumento As Integer, ByVal p_int_tipoDocumento As Integer) As Integer

        Dim _int_equipo As Integer = 0

        Select Case p_int_tipoDocumento
            Case 1

                Dim _doc_documento_solicitud As New capadatos.samm_datos.doc_documento_solicitud(p_int_idDocumento, 1)
                _int_equipo = _doc_documento_solicitud.a_int_id_equipo


            Case 2

                Dim _doc_documento_ot As New capadatos.samm_datos.doc_documento_ot(p_int_idDocumento, 1)
                _int_equipo = _doc_documento_ot.a_int_id_equipo

            Case 4

                Dim _doc_documento_cotizacion As New capadatos.samm_datos.doc_documento_cotizacion(p_int_idDocumento, 1)
                _int_equipo = _doc_documento_cotizacion.a_int_id_equipo

        End Select

        Return _int_equipo

    End Function

End Class
End Namespace
