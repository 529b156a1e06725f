' Lets a user record measured variables (attribute values), an hour-meter reading and an equipment
' state for one piece of equipment, in the context of a technical report, a work order (OT)
' document, or the equipment alone. A host page calls s_inicializar, which keeps the equipment, OT
' and programming in ViewState, sets the date, the button and the equipment and state pickers, and
' calls s_enlazarAtributos. That method runs s_mostrarHorometro before binding the attribute grid.
' On the accept button, required values are checked, then one of three save routines runs
' depending on whether a report id or an OT id is present. Each save routine writes the hour meter
' or a state trace first and stores grid values only while lbl_mensaje is still empty, so an empty
' message is the shared success signal throughout.
Imports System.Web.UI.WebControls
Imports System.Globalization
Imports capadatos.samm_datos
Imports samm_logica
Imports samm_logica.Equipo
Imports samm_logica.Miscelanea
Imports samm_logica.Reporte
Imports samm_logica.Programacion
Imports website.samm_web

Namespace samm_componentes
Public Class controles_ort_ort_variables
    Inherits Componente

    Protected WithEvents lbl_equipo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_equipo As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_fecha As Global.System.Web.UI.WebControls.Label
    Protected WithEvents fec_fecha As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_horometro As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_horometro As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_estadoEquipo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_estadoEquipo As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_atributoOT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_evento As Global.System.Web.UI.WebControls.Label
    Protected WithEvents hyp_evento As Global.System.Web.UI.WebControls.HyperLink
    Protected WithEvents lbl_reporte As Global.System.Web.UI.WebControls.Label
    Protected WithEvents hyp_reporte As Global.System.Web.UI.WebControls.HyperLink
    ''' <summary>
    ''' The grid's rows are expected to hold the controls txt_valor, lbl_id, hid_id, rfv_valor,
    ''' lbl_vmx and lbl_vmn, which the methods below find by those ids.
    ''' </summary>
    Protected WithEvents grvAtributos As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents btiAceptar As Global.controles.BotonImagen
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

#Region "Propiedades"
    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; reading it before s_inicializar has set it
    ''' yields 0, because CType of Nothing to Integer gives 0.
    ''' </summary>
    Private Property a_int_idEquipo() As Integer
        Get
            Return CType(ViewState("a_int_idEquipo"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idEquipo") = value
        End Set
    End Property

    Private Property a_int_idOT() As Integer
        Get
            Return CType(ViewState("a_int_idOT"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idOT") = value
        End Set
    End Property

    ''' <summary>
    ''' Date used for hour-meter readings and attribute values; the save routines refresh it from
    ''' fec_fecha before writing, and before any assignment it reads as the default Date.
    ''' </summary>
    Private Property a_dta_fecha() As Date
        Get
            Return CType(ViewState("a_dta_fecha"), Date)
        End Get
        Set(ByVal value As Date)
            ViewState("a_dta_fecha") = value
        End Set
    End Property

    ''' <summary>
    ''' The whole programming object is held in ViewState, so its type has to be serializable; its
    ''' a_int_id_reporteTecnico decides throughout whether the control works in technical-report
    ''' mode.
    ''' </summary>
    Private Property m_obj_programacion() As ort_programacion
        Get
            Return CType(ViewState("m_obj_programacion"), ort_programacion)
        End Get
        Set(ByVal value As ort_programacion)
            ViewState("m_obj_programacion") = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Este metodo permite verificar si existen atributos que tenga la propiedad es obligatorio activa
    ''' </summary>
    Private Function f_str_verificarEsAtrbObligatorio() As Boolean
        ' Only rows whose value box is empty and whose lbl_id has text are checked; filled rows
        ' and rows without an id keep their validator as it was. Each such blank row reloads its
        ' cat_atributo. A blank row fails only if the attribute is both required and variable; a
        ' required but non-variable attribute left empty passes and its validator is hidden.
        Dim esValido As Boolean = True
        For Each rowPadre As GridViewRow In grvAtributos.Rows
            Dim txt_valor As TextBox = CType(rowPadre.FindControl("txt_valor"), TextBox)
            Dim m_str_id As String = CType(rowPadre.FindControl("lbl_id"), Label).Text
            If txt_valor.Text = "" And m_str_id <> "" Then
                Dim atributo As New cat_atributo(m_str_id, web.f_int_usuarioActual)
                If atributo.a_bol_esObligatorio.Equals(True) And atributo.a_bol_esVariable.Equals(True) Then
                    Dim v_valor As RequiredFieldValidator = CType(rowPadre.FindControl("rfv_valor"), RequiredFieldValidator)
                    esValido = False
                    v_valor.IsValid = False
                    v_valor.Visible = True
                Else
                    Dim v_valor As RequiredFieldValidator = CType(rowPadre.FindControl("rfv_valor"), RequiredFieldValidator)
                    v_valor.IsValid = True
                    v_valor.Visible = False
                End If
            End If
        Next
        Return esValido
    End Function

    ''' <summary>
    ''' Produce el evento de guardar al detectar la acción de presionar el botón Insertar
    ''' </summary>
    Protected Sub btiAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        ' A technical report id above 0 wins even when an OT id is also set; the OT path runs only
        ' when there is no report, and the plain save runs when neither is set.
        If Me.f_str_verificarEsAtrbObligatorio Then
            If m_obj_programacion.a_int_id_reporteTecnico > 0 Then
                s_guardar_desdeReporte()
            ElseIf a_int_idOT > 0 Then
                s_guardarDesdeOT()
            Else
                s_guardarValores()
            End If
            ' The save routines leave lbl_mensaje empty on success, so only then is the success
            ' text shown and the grid rebound to reflect the stored values; any error text they
            ' produced stays visible instead.
            If lbl_mensaje.Text = "" Then
                lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
                s_enlazarAtributos()
            End If
        Else
            lbl_mensaje.Text = Resources.res_mensajes.camposObligatorios
        End If
    End Sub

    ''' <summary>
    ''' Must run before any save, because it fills the ViewState values the other methods read; the
    ''' report and OT save routines also call it again afterwards to reload the control.
    ''' </summary>
    Public Sub s_inicializar(ByVal p_int_programacion As Integer, ByVal p_int_equipo As Integer, ByVal p_int_ot As Integer)
        Dim sec As New Seguridad
        ' Permissions for the current role are loaded here so the state picker can be locked at
        ' the end of this method.
        sec.s_setPermisos(web.f_str_rolActual)

        a_int_idEquipo = p_int_equipo
        a_int_idOT = p_int_ot
        m_obj_programacion = New ort_programacion(p_int_programacion, web.f_int_usuarioActual)

        ''reporte técnico
        Dim reporteTecnico As New capadatos.samm_datos.ort_reporteTecnico(m_obj_programacion.a_int_id_reporteTecnico, web.f_int_usuarioActual)
        a_dta_fecha = m_obj_programacion.a_dat_desde_fh
        lbl_equipo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo")

        ' Both are cleared before s_enlazarAtributos runs, because s_mostrarHorometro may refill
        ' them; clearing them afterwards would erase the reading and the OT notice.
        txt_horometro.Text = String.Empty
        lbl_atributoOT.Text = String.Empty

        ''Manejo de fecha interno
        If reporteTecnico.a_int_id > 0 Then
            ' With a report, the date comes from the earliest of its programmings with
            ' tipoProgramacion 6, since rows are sorted by desde_fh and row 0 is taken; with no
            ' such programming, or with no report at all, the OT document's date is used.
            Dim dtt_programaciones As DataTable = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & m_obj_programacion.a_int_id_reporteTecnico & " and id_tipoProgramacion = " & 6, "desde_fh", "", web.f_str_empresaActual())
            If dtt_programaciones.Rows.Count > 0 Then
                fec_fecha.FechaSeleccionada = CType(dtt_programaciones.Rows(0)("desde_fh"), DateTime)
            Else
                Dim documento As New doc_documento(a_int_idOT, web.f_int_usuarioActual)
                fec_fecha.FechaSeleccionada = documento.a_dat_fecha_fh
            End If
        Else
            Dim documento As New doc_documento(a_int_idOT, web.f_int_usuarioActual)
            fec_fecha.FechaSeleccionada = documento.a_dat_fecha_fh
        End If

        ' Edit rights depend on the hosting page found in the URL: on the technical-report page
        ' the report's reporting check decides, on the equipment page the button is left as it is,
        ' and elsewhere the OT document's state decides through its editaDocumento flag.
        If Request.Url.ToString().Contains("ort/ort_reporteTecnico.aspx") Then
            btiAceptar.Enabled = Reporte.f_bol_puedereportar(Me.m_obj_programacion.a_int_id_reporteTecnico, web.f_int_usuarioActual, web.f_str_empresaActual("ort_reporteTecnico"))
        ElseIf Request.Url.ToString().Contains("equ/equ_equipo.aspx") Then
            'vengo desde equipo no valido la edicion
        Else
            Dim Documento As New capadatos.samm_datos.doc_documento(a_int_idOT, web.f_int_usuarioActual)
            Dim estado As New capadatos.samm_datos.doc_estadoTipoDocumento(Documento.a_int_id_estadoTipoDocumento, web.f_int_usuarioActual)
            btiAceptar.Enabled = estado.a_bol_editaDocumento
        End If

        ''Se dejan solo los equipos dados en la consulta
        bus_equipo.a_str_filtroTemporal = " (id_equipo =" & p_int_equipo & " or id=" & p_int_equipo & ")"

        ' The picker was restricted just above to rows whose id or id_equipo equals the given
        ' equipment, so the user can only switch within that set; the given equipment is
        ' preselected before the list is bound.
        bus_equipo.ValorSeleccionado = p_int_equipo
        bus_equipo.s_enlazar()

        Dim m_Equipo As New capadatos.samm_datos.equ_equipo(p_int_equipo, web.f_int_usuarioActual)

        ' Binding happens after the button rights were set above, so a trace linked to an event or
        ' report that s_mostrarHorometro finds overrides them and disables saving.
        s_enlazarAtributos()

        ' lbl_atributoOT only has text when s_mostrarHorometro set a notice during the binding
        ' above; its visibility is left untouched when the report id is -1.
        If m_obj_programacion.a_int_id_reporteTecnico <> -1 Then
            If lbl_atributoOT.Text <> String.Empty Then
                lbl_atributoOT.Visible = True
            Else
                lbl_atributoOT.Visible = False
            End If
        End If

        lbl_estadoEquipo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_estadoequipo_estadoequipo")
        lbl_fecha.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "doc_fecha")

        ' The state defaults to the estadoEquipo of this report's newest trace (first column of
        ' the first row, ordered by fecha_ff descending); when there is none, or it is 0 or
        ' negative, the equipment's current state is used.
        Dim dt_trazas As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_reporteTecnico = " & m_obj_programacion.a_int_id_reporteTecnico, "fecha_ff desc", "id_estadoEquipo", "")
        If dt_trazas.Rows.Count > 0 Then
            bus_estadoEquipo.ValorSeleccionado = dt_trazas.Rows(0)(0)
        Else
            bus_estadoEquipo.ValorSeleccionado = 0
        End If


        If bus_estadoEquipo.ValorSeleccionado <= 0 Then
            bus_estadoEquipo.ValorSeleccionado = m_Equipo.a_int_id_estadoEquipo
        End If

        ' Users without the editarEstado permission on equ_equipo see the state but cannot change
        ' it.
        bus_estadoEquipo.a_bol_deshabilitar = Not sec.f_bln_tienePermiso("equ_equipo", "editarEstado")

        bus_estadoEquipo.s_enlazar()

    End Sub

    ''' <summary>
    ''' Shows the hour-meter box only when the equipment's catalog handles an hour meter and
    ''' prefills it from the newest matching trace; it also shows links to an event or report
    ''' already tied to that reading and disables saving in that case.
    ''' </summary>
    Public Sub s_mostrarHorometro()
        Dim m_equipo As New capadatos.samm_datos.equ_equipo(a_int_idEquipo, web.f_int_usuarioActual())
        If Not m_equipo Is Nothing AndAlso f_bol_manejaHorometro(m_equipo.a_int_id_catalogo_equipo) Then

            ' The current reading is turned into text and then into an Integer for the tooltip, so
            ' a fractional value is shown rounded to a whole number.
            Dim m_int_horometro As Integer = CType(m_equipo.a_dbl_horometroActual.ToString, Integer)
            Dim m_dat_fech_lectura As String = m_equipo.a_dat_ultimaLectura_fh.ToString
            Dim m_str_horometroTemp As String = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "ultimoHorometro").ToString
            Dim m_str_fechaHorometro As String = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "fechaHorometro").ToString
            ' Tooltip HTML with the last reading and its date, shown by s_mostrarBocadillo while
            ' the pointer is over the box.
            Dim m_str_mensaje As String = "<strong>" & m_str_horometroTemp & ": </strong>" & m_int_horometro & "<br /><strong>" & m_str_fechaHorometro & ": </strong>" & m_dat_fech_lectura


            txt_horometro.Visible = True
            lbl_horometro.Visible = True

            ' The client-side key filter is given the current culture's currency decimal
            ' separator.
            txt_horometro.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            txt_horometro.Attributes.Add("onmouseover", "javascript:s_mostrarBocadillo(event,'" & m_str_mensaje & "'); document.getElementById('tbl_bocadillo').style.position='absolute'; document.getElementById('tbl_bocadillo').style.zIndex='100000';")
            txt_horometro.Attributes.Add("onmouseout", "javascript:document.getElementById('tbl_bocadillo').style.display='none';")

            ' In report mode the newest trace for this report and equipment is used; traces of
            ' type 3 are left out in both queries.
            If m_obj_programacion.a_int_id_reporteTecnico > 0 Then
                Dim dtt As DataTable = capadatos.samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & 3 & " and id_reporteTecnico=" & m_obj_programacion.a_int_id_reporteTecnico & " and id_equipo=" & a_int_idEquipo.ToString(), "fecha_ff desc", "top 1 id,id_equipo,fecha_ff,horometro", "")
                If dtt.Rows.Count > 0 Then
                    txt_horometro.Text = dtt.Rows(0)("horometro")
                End If
            Else
                ' Otherwise the newest trace for the OT document is used, and its event and report
                ' ids decide whether the reading already belongs to something else.
                Dim dtt As DataTable = capadatos.samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & 3 & " and [id_documento]=" & a_int_idOT & " and id_equipo=" & a_int_idEquipo.ToString(), "fecha_ff desc", "top 1 id,id_equipo,fecha_ff,horometro,id_reporteTecnico,id_evento", "")
                If dtt.Rows.Count > 0 Then
                    txt_horometro.Text = dtt.Rows(0)("horometro")
                    If txt_horometro.Text <> String.Empty And m_obj_programacion.a_int_id_reporteTecnico > 0 And Request.Url.ToString().Contains("ort/ort_reporteTecnico.aspx") Then
                        lbl_atributoOT.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "mensajeVariablesReporte")
                    End If

                    If CType(dtt.Rows(0)("id_evento"), Integer) > 0 Then
                        Dim evento As New capadatos.samm_datos.dis_evento(dtt.Rows(0)("id_evento"), web.f_int_usuarioActual)
                        lbl_evento.Text = Resources.res_metadata.dis_evento_evento
                        hyp_evento.Text = evento.a_str_evento
                        ' An event starting before the configured operations start hour belongs to
                        ' the previous operating day, so the link date moves back one day. For
                        ' example, with operations starting at 06:00, an event starting 15/03 at
                        ' 03:00 links with fec=14/03, while one starting at 07:00 links with
                        ' fec=15/03.
                        If evento.a_dat_fechaHoraInicio_ff.Hour < CType(Aplicacion.f_str_parametroGeneral(enu_config.horaInicioOperaciones.ToString, "ots", web.f_str_empresaActual("gen_config")), DateTime).Hour Then
                            hyp_evento.NavigateUrl = "../../forms/dis/evento.aspx?e=" & evento.a_int_id_equipo & "&fec=" & Format(evento.a_dat_fechaHoraInicio_ff.AddDays(-1), "dd/MM/yyyy")
                        Else
                            hyp_evento.NavigateUrl = "../../forms/dis/evento.aspx?e=" & evento.a_int_id_equipo & "&fec=" & Format(evento.a_dat_fechaHoraInicio_ff, "dd/MM/yyyy")
                        End If

                        hyp_reporte.Text = ""
                        lbl_reporte.Text = ""
                        btiAceptar.Enabled = False
                    End If

                    ' Checked after the event, so when a trace carries both an event and a report,
                    ' the report link is shown and the event text is cleared.
                    If CType(dtt.Rows(0)("id_reporteTecnico"), Integer) > 0 Then
                        Dim rep As New ort_reporteTecnico(dtt.Rows(0)("id_reporteTecnico"), web.f_int_usuarioActual)
                        lbl_reporte.Text = Resources.res_metadata.ort_reportetecnico_reportetecnico
                        ' The link shows the report number plus a shortened work description:
                        ' texts longer than 20 characters are cut to their first 19 and get "..."
                        ' appended, so a 25-character text shows 19 characters and the dots, while
                        ' a 20-character one is shown whole.
                        If rep.a_str_trabajos.Length > 20 Then
                            hyp_reporte.Text = rep.a_str_numero & rep.a_str_trabajos.Substring(0, 19) & "..."
                        Else
                            hyp_reporte.Text = rep.a_str_numero & rep.a_str_trabajos
                        End If
                        hyp_reporte.NavigateUrl = "../../forms/ort/ort_reporteTecnico.aspx?id=" & dtt.Rows(0)("id_reporteTecnico") & "&n=4"
                        hyp_evento.Text = ""
                        lbl_evento.Text = ""
                        btiAceptar.Enabled = False
                    End If

                End If
            End If
        Else
            txt_horometro.Visible = False
            lbl_horometro.Visible = False
        End If

        ' Runs whether or not the equipment handles an hour meter. It looks for the newest OT
        ' trace not tied to any report (id_reporteTecnico=0) and, in report mode with an OT and a
        ' recorded reading, replaces lbl_atributoOT with the notice plus that reading's date and
        ' value.
        Dim dtt_aux As DataTable = capadatos.samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("id_reporteTecnico=0 and id_documento=" & a_int_idOT, "fecha_ff desc", "top 1 id , fecha_ff, horometro", "")
        ''Si existe horometro en la trazabilidad la adicionamos al texto seteado en el lbl_atributoOT
        If m_obj_programacion.a_int_id_reporteTecnico > 0 AndAlso a_int_idOT > 0 AndAlso dtt_aux.Rows.Count > 0 AndAlso dtt_aux.Rows(0)("horometro").ToString() <> "" Then
            lbl_atributoOT.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "mensajeVariablesReporte") & " <br> " & _
                web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_ultimalectura_fh") & ": " & dtt_aux.Rows(0)("fecha_ff") & " <br>" & _
                                        web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_equipo_manejahorometro") & ": " & dtt_aux.Rows(0)("horometro")
        End If
    End Sub

    ''' <summary>
    ''' Método para inicializar las variables
    ''' </summary>
    Public Sub s_enlazarAtributos()
        ' Runs first so the hour-meter box, links and button state are current before the grid is
        ' rebound.
        s_mostrarHorometro()
        Dim dtt_atributosEquipo As DataTable
        Dim dtt_variables As DataTable
        ' Both branches call the same loader; without a report or an OT the ids are passed as 0,
        ' so only the equipment's own variables are loaded.
        If m_obj_programacion.a_int_id_reporteTecnico > 0 Or a_int_idOT > 0 Then
            dtt_variables = f_dtt_variablesAgrupadas(a_int_idEquipo, web.f_str_empresaActual("cat_atributo"), web.f_int_usuarioActual, a_int_idOT, m_obj_programacion.a_int_id_reporteTecnico)
            dtt_atributosEquipo = f_dtt_AgruparSeccion(dtt_variables)
        Else
            dtt_variables = f_dtt_variablesAgrupadas(a_int_idEquipo, web.f_str_empresaActual("cat_atributo"), web.f_int_usuarioActual, 0, 0)
            dtt_atributosEquipo = f_dtt_AgruparSeccion(dtt_variables)
        End If
        With grvAtributos
            .DataSource = dtt_atributosEquipo
            .DataBind()
        End With


        ' After binding, each row's value box gets its client handlers; rows whose hid_id is -1
        ' have their box hidden instead.
        For Each fila As GridViewRow In grvAtributos.Rows
            Dim vmx As Label = CType(fila.FindControl("lbl_vmx"), Label)
            Dim vmn As Label = CType(fila.FindControl("lbl_vmn"), Label)
            If CType(fila.FindControl("hid_id"), HiddenField).Value <> "-1" Then
                Dim txt_valor As TextBox = CType(fila.FindControl("txt_valor"), TextBox)
                txt_valor.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
                ' The range check is added only when both the maximum and the minimum labels parse
                ' as numbers; a row missing either limit only gets the key filter.
                If Double.TryParse(vmx.Text, 0) And Double.TryParse(vmn.Text, 0) Then
                    txt_valor.Attributes("onkeyup") = "javascript:validarIntervaloAtributo('" & txt_valor.ClientID & "','" & CType(vmx.Text, Double) & "','" & CType(vmn.Text, Double) & "');"
                End If
            Else
                Dim txt_valor As TextBox = CType(fila.FindControl("txt_valor"), TextBox)
                txt_valor.Visible = False
            End If
        Next

    End Sub

    ''' <summary>
    ''' Método para agrupar los valores por secciones
    ''' </summary>
    Public Function f_dtt_AgruparSeccion(ByRef p_tabla As DataTable) As DataTable
        ' Works in place on the passed table, so that table must not already contain esSeccion or
        ' ultimo_valor, since DataTable rejects a second column with the same name.
        p_tabla.Columns.Add("esSeccion")
        p_tabla.Columns.Add("ultimo_valor")

        For Each dr As DataRow In p_tabla.Rows
            ' A row without id_atributo is treated as a section header with an empty last value.
            If dr("id_atributo").ToString = "" Then
                dr("ultimo_valor") = ""
                dr("esSeccion") = True
            Else
                ' Attribute names holding a path separated by ';' keep only the part after the
                ' last ';', so "Motor;Temperatura" becomes "Temperatura".
                If dr("cat_atributo_atributo").ToString.Contains(";") Then
                    dr("cat_atributo_atributo") = dr("cat_atributo_atributo").ToString.Substring(dr("cat_atributo_atributo").ToString.LastIndexOf(";") + 1, dr("cat_atributo_atributo").ToString.Length - (dr("cat_atributo_atributo").ToString.LastIndexOf(";") + 1))
                End If
                dr("esSeccion") = False
                ' The last recorded value is prefixed with two spaces for display.
                dr("ultimo_valor") = "  " & dr("ultimovalor").ToString
            End If
        Next

        Return p_tabla

    End Function

    ''' <summary>
    ''' Guarda los valores del grid de atributos cuando no viene de OT ni reporte
    ''' </summary>
    Public Sub s_guardarValores()

        Dim m_txt_valor As TextBox
        Dim m_atributo As equ_equipoAtributo

        ' Cleared so that the empty-message test below reflects only this save.
        lbl_mensaje.Text = ""

        a_dta_fecha = fec_fecha.FechaSeleccionada

        Dim esta As Integer = 0

        If bus_estadoEquipo.ValorSeleccionado > 0 Then
          esta = bus_estadoEquipo.ValorSeleccionado
        End If

        ' When the equipment's catalog handles an hour meter, its reading is updated with trace id
        ' 0, type ReporteTecnico and the chosen state; other equipment only records a state change
        ' through s_generarTrazabilidad.
        If f_bol_manejaHorometro((New equ_equipo(a_int_idEquipo, -1).a_int_id_catalogo_equipo)) Then
            lbl_mensaje.Text = f_str_actualizarHorometro(a_int_idEquipo, 0, txt_horometro.Text, a_dta_fecha, web.f_int_usuarioActual, enu_tipoTraza.ReporteTecnico, "", a_int_idOT,0,esta)
        Else
            s_generarTrazabilidad(esta)
        End If

        ' Values are stored only when that step produced no message. This path always creates new
        ' records (id 0) with the picker date and never updates an existing one.
        If lbl_mensaje.Text = "" Then
            For Each fila As GridViewRow In grvAtributos.Rows
                m_txt_valor = CType(fila.FindControl("txt_valor"), TextBox)
                If m_txt_valor.Text <> "" Then
                    m_atributo = New equ_equipoAtributo(0, web.f_int_usuarioActual)
                    m_atributo.a_dat_fecha_ff = a_dta_fecha
                    m_atributo.a_int_id_atributo = CType(CType(fila.FindControl("lbl_id"), Label).Text, Integer)
                    m_atributo.a_int_id_equipo = a_int_idEquipo
                    ' Commas are turned into dots before parsing, so a typed "12,5" is handed over
                    ' as "12.5".
                    m_atributo.a_str_equipoAtributo = f_dbl_stringADouble(m_txt_valor.Text.Replace(",", ".")).ToString
                    m_atributo.a_int_id_documento_ot = a_int_idOT
                    ' Insert results are appended, so non-empty text from any row makes
                    ' btiAceptar_Click skip the success message.
                    lbl_mensaje.Text &= m_atributo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("equ_equipo"), Nothing)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Guarda los atributos de equipo, cuando se viene desde reporteTecnico
    ''' </summary>
    Public Sub s_guardar_desdeReporte()
        Dim m_txt_valor As TextBox
        Dim m_atributo As equ_equipoAtributo
        lbl_mensaje.Text = ""

        Dim esta As Integer = 0

        If bus_estadoEquipo.ValorSeleccionado > 0 Then
            esta = bus_estadoEquipo.ValorSeleccionado
        End If

        ''Actualización Horometro
        a_dta_fecha = fec_fecha.FechaSeleccionada
        ' The reading is processed only when the box is shown and filled; otherwise only a state
        ' change is traced, scoped to this report.
        If txt_horometro.Visible And txt_horometro.Text <> "" Then
            ' A non-numeric reading, or a date not later than 1900-01-01, stops the save with the
            ' verificarInformacion message, which also keeps the grid values from being stored.
            If IsNumeric(txt_horometro.Text) AndAlso a_dta_fecha > #1/1/1900# Then
                'Se actualiza el valor del horometro de equipo consultando la trazabilidad por id_equipo
                Dim dtt_trazas As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & 3 & " and id_reporteTecnico=" & m_obj_programacion.a_int_id_reporteTecnico & "and id_equipo=" & a_int_idEquipo, "fecha_ff desc", "top 1 id,id_equipo,fecha_ff,horometro", "")
                ' An existing trace for this report and equipment is updated in place; without
                ' one, a new reading is registered against the programming, as long as the date is
                ' not the default value.
                If dtt_trazas.Rows.Count > 0 AndAlso txt_horometro.Text <> "" AndAlso a_dta_fecha > #1/1/1900# Then
                    lbl_mensaje.Text = f_str_actualizarHorometro(dtt_trazas.Rows(0)("id_equipo"), dtt_trazas.Rows(0)("id"), txt_horometro.Text, a_dta_fecha, web.f_int_usuarioActual, 0, "", a_int_idOT,0,esta)
                ElseIf txt_horometro.Text <> "" AndAlso a_dta_fecha <> "01/01/0001 00:00" Then
                    lbl_mensaje.Text &= f_str_registraHorometro(m_obj_programacion, a_int_idEquipo, f_dbl_stringADouble(txt_horometro.Text), a_dta_fecha, web.f_int_usuarioActual, web.f_str_empresaActual("ort_programacion"), web.f_str_licencia(True), esta)
                End If
            Else
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "verificarInformacion")
            End If
        Else
            s_generarTrazabilidad(esta, m_obj_programacion.a_int_id_reporteTecnico)
        End If

        If lbl_mensaje.Text = "" Then
            For Each fila As GridViewRow In grvAtributos.Rows
                m_txt_valor = CType(fila.FindControl("txt_valor"), TextBox)
                If m_txt_valor.Text <> "" Then
                    ' hid_id carries the id of an already stored value, so 0 inserts a new record
                    ' and any other id updates that record.
                    m_atributo = New equ_equipoAtributo(CType(CType(fila.FindControl("hid_id"), HiddenField).Value, Integer), web.f_int_usuarioActual)
                    ' Values saved from a report take the report's date from f_dat_fechaReporte
                    ' rather than the picker date used for the hour meter.
                    m_atributo.a_dat_fecha_ff = f_dat_fechaReporte(m_obj_programacion.a_int_id_reporteTecnico)
                    m_atributo.a_int_id_atributo = CType(CType(fila.FindControl("lbl_id"), Label).Text, Integer)
                    m_atributo.a_int_id_equipo = a_int_idEquipo
                    m_atributo.a_int_id_reporteTecnico = m_obj_programacion.a_int_id_reporteTecnico
                    m_atributo.a_int_id_documento_ot = m_obj_programacion.a_int_id_documento_ot
                    m_atributo.a_str_equipoAtributo = f_dbl_stringADouble(m_txt_valor.Text.Replace(",", ".")).ToString
                    If m_atributo.a_int_id = 0 Then
                        lbl_mensaje.Text &= m_atributo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("equ_equipo"), Nothing)
                    Else
                        lbl_mensaje.Text &= m_atributo.f_strActualizar(Nothing)
                    End If
                End If
            Next
        End If

        ' The control is reinitialised with the same programming and the OT's equipment whether or
        ' not the save succeeded; that call does not clear lbl_mensaje, so any error text stays.
        s_inicializar(m_obj_programacion.a_int_id, (New doc_documento_ot(a_int_idOT, -1)).a_int_id_equipo, a_int_idOT)

    End Sub

    ''' <summary>
    ''' Guarda los atributos de equipo, cuando se viene desde OT
    ''' </summary>
    Public Sub s_guardarDesdeOT()
        ' Loaded once to supply the OT's equipment and id for the reading and the stored values.
        Dim m_documento_ot As New doc_documento_ot(a_int_idOT, -1)
        Dim m_txt_valor As TextBox
        Dim m_atributo As equ_equipoAtributo

        lbl_mensaje.Text = ""

        Dim esta As Integer = 0

        If bus_estadoEquipo.ValorSeleccionado > 0 Then
            esta = bus_estadoEquipo.ValorSeleccionado
        End If


        'actualización de horometro
        a_dta_fecha = fec_fecha.FechaSeleccionada
        If txt_horometro.Visible And txt_horometro.Text <> "" Then
            If IsNumeric(txt_horometro.Text) AndAlso a_dta_fecha > #1/1/1900# Then
                ' The newest trace for this equipment and OT, excluding type 3, is looked up; if
                ' one exists it is updated with the new reading and state.
                Dim dtt_trazas As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & 3 & " and id_equipo=" & a_int_idEquipo & " and id_documento=" & a_int_idOT, "fecha_ff desc", "top 1 id,id_equipo,fecha_ff,horometro", "")

                '' si existe una trazabilidad se obtienen los valores y se actualiza, en caso contrario se crea una que almacena los datos del horometro como nueva lectura
                If dtt_trazas.Rows.Count > 0 AndAlso (txt_horometro.Text <> "" Or a_dta_fecha > #1/1/1900#) Then
                    lbl_mensaje.Text = f_str_actualizarHorometro(dtt_trazas.Rows(0)("id_equipo"), dtt_trazas.Rows(0)("id"), txt_horometro.Text, a_dta_fecha, web.f_int_usuarioActual, 0, "", a_int_idOT,0,esta)
                ElseIf txt_horometro.Text <> "" Or a_dta_fecha <> "01/01/0001 00:00" Then
                    ' Without a trace, a new reading is registered for the OT's equipment, and
                    ' only if that returned no message is the equipment's own hour meter updated
                    ' as well.
                    lbl_mensaje.Text &= f_str_registraHorometro(m_obj_programacion, m_documento_ot.a_int_id_equipo, f_dbl_stringADouble(txt_horometro.Text), fec_fecha.FechaSeleccionada, web.f_int_usuarioActual, web.f_str_empresaActual("ort_programacion"), web.f_str_licencia(True), esta)
                    'actualiza el horometro del equipo
                    If lbl_mensaje.Text = "" Then lbl_mensaje.Text = f_str_actualizarHorometro(a_int_idEquipo, 0, txt_horometro.Text, a_dta_fecha, web.f_int_usuarioActual, enu_tipoTraza.ReporteTecnico, "", a_int_idOT,0,esta)
                End If
            Else
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "verificarInformacion")
            End If
        Else
            s_generarTrazabilidad(esta)
        End If


        If lbl_mensaje.Text = "" Then
            For Each fila As GridViewRow In grvAtributos.Rows
                m_txt_valor = CType(fila.FindControl("txt_valor"), TextBox)
                If m_txt_valor.Text <> "" Then
                    ' hid_id decides between updating an existing value and inserting a new one;
                    ' values stored here are tied to the OT and carry report id 0.
                    m_atributo = New equ_equipoAtributo(CType(CType(fila.FindControl("hid_id"), HiddenField).Value, Integer), web.f_int_usuarioActual)
                    m_atributo.a_dat_fecha_ff = a_dta_fecha
                    m_atributo.a_int_id_atributo = CType(CType(fila.FindControl("lbl_id"), Label).Text, Integer)
                    m_atributo.a_int_id_equipo = a_int_idEquipo
                    m_atributo.a_int_id_reporteTecnico = 0
                    m_atributo.a_int_id_documento_ot = m_documento_ot.a_int_id
                    m_atributo.a_str_equipoAtributo = f_dbl_stringADouble(m_txt_valor.Text.Replace(",", ".")).ToString
                    If m_atributo.a_int_id = 0 Then
                        lbl_mensaje.Text &= m_atributo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("equ_equipo"), Nothing)
                    Else
                        lbl_mensaje.Text &= m_atributo.f_strActualizar(Nothing)
                    End If
                End If
            Next
        End If
        ' Reinitialised with programming 0, so after an OT save m_obj_programacion holds the
        ' programming loaded for id 0 rather than the one passed originally.
        s_inicializar(0, (New doc_documento_ot(a_int_idOT, -1)).a_int_id_equipo, a_int_idOT)
    End Sub

    ''' <summary>
    ''' invocar proceso para guardar el estado del equipo, como una nueva trazabilidad
    ''' </summary>
    Protected Sub bus_equipo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_equipo.seleccionar
        ' Only a positive selection switches equipment; the new id replaces the ViewState value so
        ' later saves target it, and the message is cleared after the rebind so no earlier result
        ' remains.
        If bus_equipo.ValorSeleccionado > 0 Then
            a_int_idEquipo = bus_equipo.ValorSeleccionado
            s_enlazarAtributos()
            lbl_mensaje.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Records a state change only when the given state differs from the equipment's current one;
    ''' when they are equal nothing is written and lbl_mensaje is left as it was. A report id above
    ''' 0 narrows the trace search to that report, while the default -1 adds no condition.
    ''' </summary>
    Public Sub s_generarTrazabilidad(ByVal p_int_idEstadoEquipo As Integer, Optional p_int_idReporteTecnico As Integer = -1)
        Dim m_str_condReporteTecnico As String = String.Empty

        ''si llego un id de reporte técnico, se adiciona la condición del where para la consulta
        If p_int_idReporteTecnico > 0 Then
            m_str_condReporteTecnico = String.Format(" and id_reporteTecnico = {0} ", p_int_idReporteTecnico)
        End If

        ' The newest trace (type 3 excluded) is taken; its id, or 0 when none exists, selects the
        ' trace that is loaded and filled below.
        Dim dtt_trazas As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & 3 & m_str_condReporteTecnico & " and id_equipo=" & a_int_idEquipo, "fecha_ff desc", "top 1 id,id_equipo,fecha_ff,horometro", "")
        Dim int_id_trazabilidad As Integer = 0
        If dtt_trazas.Rows.Count > 0 Then
            int_id_trazabilidad = dtt_trazas.Rows(0)("id")
        End If
        Dim m_equipo As New equ_equipo(a_int_idEquipo, web.f_int_usuarioActual)
        ' Callers pass 0 when no state was selected, and that 0 is compared like any other state.
        If p_int_idEstadoEquipo <> m_equipo.a_int_id_estadoEquipo Then
            Dim trz_reporteTecnico As New equ_trazabilidad(int_id_trazabilidad, web.f_int_usuarioActual)
            m_equipo.a_int_id_estadoEquipo = p_int_idEstadoEquipo

            ' The trace gets the control's current date, the report id from the programming (even
            ' when no report id was passed in) and the Automatico type, and is then registered
            ' together with the updated equipment.
            trz_reporteTecnico.a_dat_fecha_ff = a_dta_fecha
            trz_reporteTecnico.a_int_id_equipo = m_equipo.a_int_id
            trz_reporteTecnico.a_int_id_estadoEquipo = p_int_idEstadoEquipo
            trz_reporteTecnico.a_int_id_reporteTecnico = m_obj_programacion.a_int_id_reporteTecnico
            trz_reporteTecnico.a_int_id_tipoTrazabilidad = enu_tipoTraza.Automatico
            lbl_mensaje.Text = f_str_regMovimiento(trz_reporteTecnico, m_equipo, web.f_str_licencia(True), web.f_str_empresaActual())


        End If
    End Sub
End Class
End Namespace
