' A popup control that either edits an existing traceability record or creates a new movement of
' an equipment toward a client branch. The parameter string gives the mode and a record id. The
' mode is kept in ViewState, and both binding and saving branch on it. In create mode the id is
' the equipment; in edit mode it is the trace. On accept, both save paths update the equipment's
' current location only when the chosen date is not earlier than its newest trace. They raise
' OnAceptar with "editarTraza" only when no message text was produced.
Imports capadatos.samm_datos
Imports System.Data.Common
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_equ_pop_editaTrazaMvto
    Inherits Componente

    ''' <summary>
    ''' Held in ViewState so the mode survives postbacks, where btiAceptar_Click reads it to choose
    ''' the save path.
    ''' </summary>
    Private Property m_str_usoPop() As String
        Get
            Return CStr(Me.ViewState("m_str_usoPop"))
        End Get
        Set(ByVal value As String)
            Me.ViewState("m_str_usoPop") = value
        End Set
    End Property

    ''' <summary>
    ''' Expects "mode|id", e.g. "pop_crearMvto|42" gives mode pop_crearMvto and binds 42. A string
    ''' without "|" fails on the index, and a non-integer id fails in CInt. The mode is stored
    ''' before s_enlazar because s_enlazar branches on it. Controls are initialized first so that
    ''' binding can re-show the horometer fields they hide.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        m_str_usoPop = p_str.Split(CChar("|"))(0)
        s_inicializarControles()
        s_enlazar(CInt(p_str.Split(CChar("|"))(1)))
    End Sub

    Private Sub s_inicializarControles()
        lblCliente.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero")
        lblEquipo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo_padre")
        lblFecha.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_trazabilidad_fecha_ff")
        lblSucursal.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_sucursal")
        lblAdvertencia.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "advertenciaMovimiento")
        lbl_horometro.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_equipo_manejahorometro")
        lbl_ubicacion.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_ubicacion")
        lbl_contacto.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_contacto")
        lbl_telefono.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_telefono")
        lbl_zona.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_zona")
        lblEquipo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_equipo")


        ' The client-side filter is given the current culture's decimal separator, which keeps
        ' typed decimals consistent with the culture-dependent CDbl parse in s_crearMovimiento.
        txt_horometro.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

        busSucursal.a_str_tabla = "ter_sucursal"
        busSucursal.a_bol_postBack = True
        busCliente.a_str_tabla = "ter_tercero"
        busCliente.a_bol_postBack = True

        txt_horometro.CssClass = "txt_numero"

        busEquipoPadre.a_str_tabla = "equ_equipo"
        ' Horometer input and its required validator start hidden and disabled. Only create mode
        ' with a catalog that handles a horometer turns them back on, so the validator cannot
        ' block other uses.
        lbl_horometro.Visible = False
        txt_horometro.Visible = False
        rfv_horometro.Visible = False
        rfv_horometro.Enabled = False

        busCliente.s_enlazar()
        busSucursal.s_enlazar()
        busEquipoPadre.s_enlazar()
        bus_zona.s_enlazar()
    End Sub


    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        ' Edit mode: the trace's client and branch are pushed into the lookups. The selection
        ' handlers are then called directly, so the branch filter and the location, contact, phone
        ' and zone fields fill as if the user had picked them. All of that is hidden, leaving only
        ' the date and parent equipment editable.
        If m_str_usoPop = "pop_editaTrazaMvto" Then
            Dim l_equ_trazabilidad As New equ_trazabilidad(p_id, -1)

            busCliente.ValorSeleccionado = l_equ_trazabilidad.a_int_id_tercero
            ' The client handler runs before the branch is set so the branch lookup is already
            ' filtered to that client.
            busCliente_seleccionar(Nothing, Nothing)

            busSucursal.ValorSeleccionado = l_equ_trazabilidad.a_int_id_sucursal
            busSucursal_seleccionar(Nothing, Nothing)

            busEquipoPadre.ValorSeleccionado = l_equ_trazabilidad.a_int_id_equipo_padre

            busCliente.Visible = False
            busSucursal.Visible = False
            busEquipoPadre.Visible = False

            bus_zona.Visible = False
            txt_ubicacion.Visible = False
            txt_telefono.Visible = False
            txt_contacto.Visible = False

            lblCliente.Visible = False
            lblSucursal.Visible = False
            lbl_ubicacion.Visible = False
            lbl_contacto.Visible = False
            lbl_telefono.Visible = False
            lbl_zona.Visible = False

            fec_fechaTraza.FechaSeleccionada = l_equ_trazabilidad.a_dat_fecha_ff

            lblEquipo.Visible = True
            busEquipoPadre.Visible = True
            lblAdvertencia.Visible = False

        ElseIf m_str_usoPop = "pop_crearMvto" Then
            lblEquipo.Visible = False
            busEquipoPadre.Visible = False
            lblAdvertencia.Visible = True

            'tal vez pueda ir
            Dim l_equipo As New equ_equipo(p_id, CInt(web.f_str_empresaActual))
            ' Without a catalog (id 0 or less), no horometer check is made and the fields stay
            ' hidden.
            If l_equipo.a_int_id_catalogo_equipo > 0 Then
                Dim l_catalogoEquipo As New cat_catalogo_equipo(l_equipo.a_int_id_catalogo_equipo, CInt(web.f_str_empresaActual))
                If l_catalogoEquipo.a_bol_manejaHorometro Then
                    lbl_horometro.Visible = True
                    txt_horometro.Visible = True
                    rfv_horometro.Visible = True
                    rfv_horometro.Enabled = True

                End If
                If l_catalogoEquipo.a_bol_manejaHorometro Then
                    ' Looks up the newest trace of this equipment by fecha_ff, excluding type 3
                    ' and keeping document id 0. Its horometer and date prefill the form.
                    Dim l_dttTrazabilidades As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & 3 & " and [id_documento]=" & 0 & " and id_equipo=" & a_int_idRegistro, "fecha_ff desc", "top 1 id,id_equipo,fecha_ff,horometro,id_reporteTecnico,id_evento", "")
                    If l_dttTrazabilidades.Rows.Count > 0 Then
                        txt_horometro.Text = CStr(l_dttTrazabilidades.Rows(0)("horometro"))
                        fec_fechaTraza.FechaSeleccionada = CDate(l_dttTrazabilidades.Rows(0)("fecha_ff"))
                    End If
                End If
            End If

            busCliente.Visible = True
            busSucursal.Visible = True
            bus_zona.Visible = True
            txt_ubicacion.Visible = True
            txt_telefono.Visible = True
            txt_contacto.Visible = True

            lblCliente.Visible = True
            lblSucursal.Visible = True
            lbl_ubicacion.Visible = True
            lbl_contacto.Visible = True
            lbl_telefono.Visible = True
            lbl_zona.Visible = True
        End If
    End Sub

    Protected Sub btiAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        ' Cleared first because both save paths treat an empty message as success at every step.
        lbl_mensaje.Text = ""
        If m_str_usoPop = "pop_crearMvto" Then
            s_crearMovimiento()
        ElseIf m_str_usoPop = "pop_editaTrazaMvto" Then
            s_guardarTraza()
        End If
    End Sub


    Private Sub s_crearMovimiento()
        ' A horometer is required only when the field is visible and the equipment's catalog
        ' handles one.
        Dim l_bolManejaHorometro As Boolean = txt_horometro.Visible AndAlso samm_logica.Equipo.f_bol_manejaHorometro(New equ_equipo(a_int_idRegistro, -1).a_int_id_catalogo_equipo)
        Dim l_db_horometro As Double

        ' Blank input leaves the value at 0, which counts as missing when a horometer is required.
        ' Non-numeric text makes CDbl throw.
        If Not String.IsNullOrWhiteSpace(txt_horometro.Text) Then
            l_db_horometro = CDbl(txt_horometro.Text)
        End If

        If l_bolManejaHorometro Then
            ' Required but 0 gives the resource message; otherwise the validation result (empty
            ' when valid) becomes the message.
            If l_db_horometro = 0 Then
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "mensajeHorometro")
            Else
                lbl_mensaje.Text = samm_logica.Equipo.f_str_horometroValido(l_db_horometro, a_int_idRegistro, fec_fechaTraza.FechaSeleccionada)
            End If
        End If

        If lbl_mensaje.Text = "" Then
            Dim l_equ_equipo As New equ_equipo(a_int_idRegistro, web.f_int_usuarioActual)

            ' Any text returned here stops the later steps.
            lbl_mensaje.Text = samm_logica.Equipo.f_str_registrarMovimientoHaciaSucursal(l_equ_equipo, busCliente.ValorSeleccionado, busSucursal.ValorSeleccionado, 0, fec_fechaTraza.FechaSeleccionada, "", web.f_int_usuarioActual, l_db_horometro, 0, 0)


            ' The movement is checked after it is registered, so with an equal date the new trace
            ' compares equal and the check is true. An earlier-dated movement is kept only as
            ' history and does not change where the equipment currently is.
            If lbl_mensaje.Text = "" AndAlso f_bln_esUltimaTraza(a_int_idRegistro, fec_fechaTraza.FechaSeleccionada) Then
                l_equ_equipo.a_int_id_sucursal = busSucursal.ValorSeleccionado
                l_equ_equipo.a_int_id_tercero = busCliente.ValorSeleccionado
                l_equ_equipo.a_str_ubicacion = txt_ubicacion.Text
                l_equ_equipo.a_str_nombreContacto = txt_contacto.Text
                l_equ_equipo.a_str_telefonoContacto = txt_telefono.Text
                l_equ_equipo.a_int_id_zona = bus_zona.ValorSeleccionado
                lbl_mensaje.Text = l_equ_equipo.f_strActualizar(Nothing)
                ' Equipment rows tied to this equipment receive the same location and their own
                ' movement records.
                s_EquipoComponentes()
            End If
            If lbl_mensaje.Text = "" Then OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("editarTraza", True))
        End If
    End Sub

    ''' <summary>
    ''' Loads active rows whose id_equipo equals this equipment's id and treats each row's id as a
    ''' component. Each component gets the chosen client, branch, location, contact and zone. Its
    ''' movement message is appended, so any text keeps OnAceptar from firing.
    ''' </summary>
    Private Sub s_EquipoComponentes()
        Dim l_equ_equipo As New equ_equipo(a_int_idRegistro, web.f_int_usuarioActual)
        Dim l_dtt As DataTable = equ_equipo.f_dttequ_equipos("active = 1 and id_equipo = " & l_equ_equipo.a_int_id & " ", "", "", web.f_str_empresaActual)
        If l_dtt.Rows.Count > 0 Then
            For Each l_dtr As DataRow In l_dtt.Rows
                Dim l_equipo As New equ_equipo(CInt(l_dtr("id")), web.f_int_usuarioActual)
                l_equipo.a_int_id_tercero = busCliente.ValorSeleccionado
                l_equipo.a_int_id_sucursal = busSucursal.ValorSeleccionado
                l_equipo.a_str_ubicacion = txt_ubicacion.Text
                l_equipo.a_str_nombreContacto = txt_contacto.Text
                l_equipo.a_str_telefonoContacto = txt_telefono.Text
                l_equipo.a_int_id_zona = bus_zona.ValorSeleccionado
                l_equipo.f_strActualizar(Nothing)

                lbl_mensaje.Text &= samm_logica.Equipo.f_str_registrarMovimientoHaciaSucursalComponente(l_equipo, busCliente.ValorSeleccionado, busSucursal.ValorSeleccionado, 0, fec_fechaTraza.FechaSeleccionada, "", web.f_int_usuarioActual, 0, 0)

            Next
        End If
    End Sub

    ''' <summary>
    ''' True when the equipment has no trace or its newest trace is not after the given date. For
    ''' example, newest on day 10 and entered day 12 gives true, entered day 10 gives true, and
    ''' entered day 5 gives false.
    ''' </summary>
    Private Function f_bln_esUltimaTraza(ByVal p_int_idEquipo As Integer, ByVal p_dat_fechaIngresada As Date) As Boolean
        Dim l_dtt As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_equipo=" & p_int_idEquipo, "fecha_ff desc", "top 1 id, fecha_ff", web.f_str_empresaActual)

        If l_dtt.Rows.Count > 0 Then
            If CDate(l_dtt.Rows(0)("fecha_ff")) > p_dat_fechaIngresada Then
                Return False
            Else
                Return True
            End If
        End If
        Return True
    End Function

    Private Sub s_guardarTraza()
        ' Here a_int_idRegistro is the trace id, and the equipment comes from the trace.
        Dim l_equ_trazabilidad As New equ_trazabilidad(a_int_idRegistro, web.f_int_usuarioActual)
        Dim l_equ_equipo As New equ_equipo(l_equ_trazabilidad.a_int_id_equipo, web.f_int_usuarioActual)
        ' Only when the edited date is the latest do the equipment location and the trace's
        ' client, branch and parent change. Otherwise only the date is rewritten.
        If f_bln_esUltimaTraza(l_equ_trazabilidad.a_int_id_equipo, fec_fechaTraza.FechaSeleccionada) Then

            l_equ_equipo.a_int_id_sucursal = busSucursal.ValorSeleccionado
            l_equ_equipo.a_int_id_tercero = busCliente.ValorSeleccionado
            Dim l_ter_sucursal As New ter_sucursal(l_equ_equipo.a_int_id_sucursal, web.f_int_usuarioActual)
            l_equ_equipo.a_str_ubicacion = txt_ubicacion.Text
            l_equ_equipo.a_str_nombreContacto = txt_contacto.Text
            l_equ_equipo.a_str_telefonoContacto = txt_telefono.Text
            l_equ_equipo.a_int_id_zona = bus_zona.ValorSeleccionado
            lbl_mensaje.Text = l_equ_equipo.f_strActualizar(Nothing)

            l_equ_trazabilidad.a_int_id_sucursal = busSucursal.ValorSeleccionado
            l_equ_trazabilidad.a_int_id_equipo_padre = busEquipoPadre.ValorSeleccionado
            l_equ_trazabilidad.a_int_id_tercero = busCliente.ValorSeleccionado
        End If

        ' The date is written in every case, even when the location fields are left untouched.
        l_equ_trazabilidad.a_dat_fecha_ff = fec_fechaTraza.FechaSeleccionada

        ' Appended rather than assigned so an equipment update error is kept and still blocks
        ' OnAceptar.
        lbl_mensaje.Text &= l_equ_trazabilidad.f_strActualizar(Nothing)
        If lbl_mensaje.Text = "" Then OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("editarTraza", True))
    End Sub


    ''' <summary>
    ''' Copies the branch's address, contact, phone and zone into the form as defaults that the user
    ''' may edit before saving.
    ''' </summary>
    Protected Sub busSucursal_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles busSucursal.seleccionar
        Dim l_ter_sucursal As New ter_sucursal(busSucursal.ValorSeleccionado, -1)
        txt_ubicacion.Text = l_ter_sucursal.a_str_Direccion
        txt_contacto.Text = l_ter_sucursal.a_str_contacto
        txt_telefono.Text = l_ter_sucursal.a_str_telefono
        bus_zona.ValorSeleccionado = l_ter_sucursal.a_int_id_zona
    End Sub

    Protected Sub busCliente_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles busCliente.seleccionar
        ' Restricts the branch lookup to the chosen client's branches and rebinds it with that
        ' filter.
        busSucursal.a_str_filtros = "id_tercero=" & busCliente.ValorSeleccionado
        busSucursal.s_enlazar()
    End Sub

End Class
End Namespace
