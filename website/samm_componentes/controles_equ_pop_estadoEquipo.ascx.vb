' Shows a popup that changes an equipment's state and, where its catalog entry tracks an hour
' meter, records a reading with it. s_establecerParametro loads the equipment named by the
' parameter, preselects its current state and sets up the hour meter and date fields. The accept
' click sends the new state, reading and date to Equipo.f_str_actualizarHorometro, and can then
' inactivate the equipment. The esin script registered in Page_Load is what the state dropdown's
' client handler calls to show or hide the inactivation block.
Imports capadatos.samm_datos
Imports samm_logica
Imports samcore
Imports System.Web.UI
Imports System.Data
Imports website.samm_web


Namespace samm_componentes
Partial Class controles_equ_pop_estadoEquipo
    Inherits Componente

    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' The string parameter is converted implicitly to the integer record id.
        Me.a_int_idRegistro = p_str

        ' Runs first so its "editar" permission on the accept button is replaced below by the
        ' narrower "editarEstado" permission whenever a record is loaded.
        s_inicializarControles()

        If Me.a_int_idRegistro > 0 Then
            Dim equ As New equ_equipo(Me.a_int_idRegistro, web.f_int_usuarioActual)
            Me.bus_estadoEquipo.ValorSeleccionado = equ.a_int_id_estadoEquipo
            Dim estadoE As New equ_estadoEquipo(equ.a_int_id_estadoEquipo, -1)
            ' When the current state is active, the inactivation block starts hidden; for an
            ' inactive state it stays as rendered.
            If estadoE.a_bol_activo Then
                ScriptManager.RegisterStartupScript(Page, Page.GetType(), "OcuIna", "javascript:MM_findObj('divInactivarOficina').style.display='none';", True)
            End If
            s_mostrarHorometro(equ)
            Dim lsg_logica As New Seguridad
            lsg_logica.s_setPermisos(web.f_str_rolActual())
            Me.bti_aceptar.Enabled = lsg_logica.f_bln_tienePermiso("equ_equipo", "editarEstado")
        End If
        ' Keeps the parameter on the popup object so later requests can rebuild the control.
        Me.a_obj_pop.a_str_parametro = p_str

    End Sub

    Private Sub s_inicializarControles()
        lbl_estadoEquipo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_estadoequipo_estadoequipo")
        Me.lblHorometro.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_horometroactual")
        Me.lbl_fecha.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "fecha")
        ' esin returns true only for values above 1, so picking a state id of 2 shows the
        ' inactivation checkbox block and picking 1 hides it.
        Me.bus_estadoEquipo.a_str_onClientDropChange = "if(esin(this.value)){MM_findObj('divInactivarOficina').style.display='';}else{MM_findObj('divInactivarOficina').style.display='none';};"
        Me.chb_CrearEquipo.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "InactivarPre")
        Me.lbl_mensaje.Text = ""
        bus_estadoEquipo.s_enlazar()

        Dim lsg_logica As New Seguridad
        lsg_logica.s_setPermisos(web.f_str_rolActual())
        Me.bti_aceptar.Enabled = lsg_logica.f_bln_tienePermiso("equ_equipo", "editar")
    End Sub

    Sub s_mostrarHorometro(p_equipo As equ_equipo)
        Dim cat As cat_catalogo_equipo = New cat_catalogo_equipo(p_equipo.a_int_id_catalogo_equipo, -1)
        If cat.a_bol_manejaHorometro Then
            Me.txtHorometro.Visible = True
            Me.lblHorometro.Visible = True
            ' The current reading is taken from the equipment and the date from its last reading.
            Me.txtHorometro.Text = p_equipo.a_dbl_horometroActual()
            Me.fec_fecha.FechaSeleccionada = p_equipo.a_dat_ultimaLectura_fh
            ' Restricts the reading's extra allowed character to the current culture's decimal
            ' separator.
            Me.ftb_horometro.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            If Me.ftb_horometro.ValidChars = "," Then
                ' The keypress handler is attached only for cultures whose separator is a comma.
                txtHorometro.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If
        Else
            ' Without an hour meter the date simply defaults to the current moment.
            Me.fec_fecha.FechaSeleccionada = Now
            Me.txtHorometro.Visible = False
            Me.lblHorometro.Visible = False
        End If


    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ScriptManager.RegisterStartupScript(Page, Page.GetType(), "CargarIna", "javascript:function esin(idEs){ if(idEs>1)return true;else return false;};", True)
    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        Dim equ As New equ_equipo(Me.a_int_idRegistro, web.f_int_usuarioActual)
        Dim dblHorometroactual As Double = 0
        ' Nothing is saved unless a different state was chosen; keeping the same state only
        ' prompts the user to pick one.
        If Me.bus_estadoEquipo.ValorSeleccionado <> equ.a_int_id_estadoEquipo Then
            ' The reading is used only if its field is shown, numeric and above zero; otherwise 0
            ' is sent.
            If Me.txtHorometro.Visible AndAlso IsNumeric(Me.txtHorometro.Text) AndAlso Me.txtHorometro.Text > 0 Then
                dblHorometroactual = Me.txtHorometro.Text
            End If
            ' An empty returned string means the update succeeded; any other text is reported as
            ' an invalid reading.
            If samm_logica.Equipo.f_str_actualizarHorometro(a_int_idRegistro, , dblHorometroactual, Me.fec_fecha.FechaSeleccionada, web.f_int_usuarioActual, , , , , Me.bus_estadoEquipo.ValorSeleccionado) = "" Then
                Dim est As New equ_estadoEquipo(Me.bus_estadoEquipo.ValorSeleccionado, -1)
                ' Inactivation runs only when the checkbox is ticked and the new state is not an
                ' active one.
                If Me.chb_CrearEquipo.Checked() And Not est.a_bol_activo Then
                    Dim dtt As DataTable = FabricaEquipo.f_str_CrearEquipo(web.f_int_usuarioActual, web.f_str_empresaActual).f_dtt_InactivarEquipo(a_int_idRegistro)
                    ' A first cell that does not begin with "ok" in any letter case is shown as
                    ' the error and stops before the success message; an empty table counts as
                    ' success.
                    If dtt.Rows.Count > 0 AndAlso Not dtt.Rows(0)(0).ToString.ToLower.StartsWith("ok") Then
                        Me.lbl_mensaje.Text = dtt.Rows(0)(0).ToString
                        Exit Sub
                    End If
                End If
                Me.lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
            Else
                Me.lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "horometroInvalido")
            End If

        Else
            Me.lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "seleccioneEstado")
        End If
    End Sub
End Class
End Namespace
