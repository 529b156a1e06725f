' A user control that shows and records an overhaul for a piece of equipment linked to a
' work-order document. The host calls s_establecerParametro with a pipe-separated parameter. That
' call localizes the controls, stores the equipment id in view state and the document id in
' a_int_idRegistro, and loads any overhaul already registered for the document. The accept button
' posts back to s_registrarOverhall. It validates the date and radio choices, passes the form
' values to Equipo.f_str_registrarOverhall, and shows either the returned text or a success
' message.
Imports capadatos.samm_datos

Imports samm_logica

Imports System.Web.UI

Namespace samm_componentes
Partial Class controles_doc_pop_overhall
    Inherits Componente

#Region "Propiedades"

    ''' <summary>
    ''' The equipment id is kept in ViewState so it is still available on the accept-button
    ''' postback. Before it is set, the missing entry converts to Integer 0.
    ''' </summary>
    Private Property m_str_idEquipo() As Integer
        Get
            Return ViewState("m_str_idEquipo")
        End Get
        Set(ByVal p_str_value As Integer)
            ViewState("m_str_idEquipo") = p_str_value
        End Set
    End Property

#End Region

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_registrarOverhall()
    End Sub

    Public Sub s_inicializarControles()
        lbl_observaciones.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_salida_observaciones")
        lbl_reparar.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "reparacionMayor")
        lbl_reiniciar.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "reiniciarHorometro")
        rbl_reiniciar.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "reiniciarHorometro")
        rbl_reiniciar.Items(0).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_reiniciar.Items(1).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
        rbl_reparar.Items(0).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_reparar.Items(1).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
        vls.HeaderText = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
        lbl_horometroactual.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_horometroactual")
        lbl_ultimalectura.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_ultimalectura_fh")
        ' The browser confirm dialog returns false when the user declines, which cancels the image
        ' button's postback.
        bti_aceptar.Attributes.Add("onclick", "javascript:if(!confirm('" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "deseaContinuar") & "')){return false;};")
        chb_proyeccion.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "afectaProyeccion")
        txt_observaciones.s_cargarTextos()
        ' The "_0" suffix targets the first radio item, which is labelled yes. Choosing it shows
        ' the new hour-meter box on the client, and any other choice hides it.
        rbl_reiniciar.Attributes.Add("onclick", "javascript:if(MM_findObj('" & rbl_reiniciar.ClientID & "_0').checked){MM_findObj('" & txt_nuevoHorometro.ClientID & "').style.visibility='';}else{MM_findObj('" & txt_nuevoHorometro.ClientID & "').style.visibility='hidden';};")
        lbl_nuevoHorometro.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_ciclohorometro_horometroinicial")
    End Sub

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        ' Labels and client scripts are set up on every parameter assignment, before the parameter
        ' is parsed.
        s_inicializarControles()
        MyBase.s_establecerParametro(p_str)
        ' The expected format is "equipmentId|documentId", so "42|1005" gives record 1005 and
        ' equipment 42. A parameter without a pipe throws at index 1.
        a_int_idRegistro = p_str.Split("|"c)(1)
        m_str_idEquipo = p_str.Split("|"c)(0)
        ' Key presses in the hour-meter box go through pulsaNumero, which receives the current
        ' culture's currency decimal separator.
        txt_horometro.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,true,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

        Dim objDoc As New doc_documento_ot(a_int_idRegistro, samm_web.web.f_int_usuarioActual())
        Dim objEstado As New doc_estadoTipoDocumento(objDoc.a_int_id_estadoTipoDocumento, samm_web.web.f_int_usuarioActual())

        s_enlazarOverhall(objDoc.f_str_getEid)

        ' The accept button is shown only when the document's current state allows editing.
        bti_aceptar.Visible = objEstado.a_bol_editaDocumento
    End Sub

    Private Sub s_enlazarOverhall(ByVal p_eid As String)
        Dim objCiclo As equ_cicloHorometro
        Dim objOverhall As equ_overhall

        ' The cycle and the overhaul are both looked up by document id and the document's eid. The
        ' fields are filled only when a cycle exists.
        objCiclo = Equipo.f_obj_overhallExistenteOT(a_int_idRegistro, p_eid)
        objOverhall = New equ_overhall(Equipo.f_int_overhallExistente(a_int_idRegistro, p_eid), -1)
        If Not IsNothing(objCiclo) Then
            fec_fecha.FechaSeleccionada = objOverhall.a_dat_fecha_ff
            txt_horometro.Text = objOverhall.a_dbl_horometro
            txt_observaciones.Texto = objCiclo.a_str_cicloHorometro
            ' Index 0 is yes and index 1 is no, matching the item order labelled in
            ' s_inicializarControles.
            rbl_reiniciar.SelectedIndex = IIf(objCiclo.a_bol_reiniciarHorometro, 0, 1)
            chb_proyeccion.Checked = objCiclo.a_bol_afectarProyeccion
            rbl_reparar.SelectedIndex = IIf(objCiclo.a_bol_reparacionMayor, 0, 1)
            ' Disabling accept stops an overhaul that is already shown from being submitted again
            ' through this control.
            bti_aceptar.Enabled = False
        End If
    End Sub

    Private Sub s_registrarOverhall()
        Dim str_resultado As String = ""

        Dim objEquipo As equ_equipo

        objEquipo = New equ_equipo(m_str_idEquipo, samm_web.web.f_int_usuarioActual)

        objEquipo.a_dat_ultimaLectura_fh = fec_fecha.FechaSeleccionada
        ' Only a date earlier than the current server time is accepted. Otherwise the
        ' horometroInvalido message is shown and nothing is registered.
        If fec_fecha.FechaSeleccionada < Now Then
            objEquipo.a_dbl_horometroActual = txt_horometro.Text
            ' At least one of the two radio lists must have a selection before anything is sent.
            If rbl_reiniciar.SelectedValue <> "" Or rbl_reparar.SelectedValue <> "" Then
                ' Each flag is True only when its selected value is "1". If reiniciar is not "1",
                ' -1 is sent in place of the new hour-meter value.
                str_resultado = samm_logica.Equipo.f_str_registrarOverhall(objEquipo.a_int_id, _
                                                                           a_int_idRegistro, _
                                                                           chb_proyeccion.Checked, _
                                                                           IIf(rbl_reparar.SelectedValue = "1", True, False), _
                                                                           IIf(rbl_reiniciar.SelectedValue = "1", True, False), _
                                                                           txt_horometro.Text, _
                                                                           IIf(rbl_reiniciar.SelectedValue = "1", txt_nuevoHorometro.Text, -1), _
                                                                           fec_fecha.FechaSeleccionada, _
                                                                           txt_observaciones.Texto, _
                                                                           samm_web.web.f_int_usuarioActual, _
                                                                           samm_web.web.f_str_licencia(True), _
                                                                           samm_web.web.f_str_empresaActual("equ_equipo"))
            Else
                lbl_mensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "debeDiligenciar")
                Exit Sub
            End If
        Else
            lbl_mensaje.Text = Resources.res_mensajes.horometroInvalido
            Exit Sub
        End If

        ' An empty string from the logic layer means success. Any other text is shown to the user
        ' as returned.
        If str_resultado = "" Then
            lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
        Else
            lbl_mensaje.Text = str_resultado
        End If
    End Sub

End Class
End Namespace
