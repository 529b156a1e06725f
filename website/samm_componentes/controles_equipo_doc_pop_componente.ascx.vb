' Mounts or dismounts a piece of equipment for a work-order document and can record a new
' hour-meter reading. Setting the parameter loads the order, its equipment and that equipment's
' catalog, and stores the equipment id in ViewState. It also prepares the form, showing the
' hour-meter field only when the catalog uses one. The mount and dismount buttons both go through
' s_actualizarEquipo, which updates the equipment and then inserts a traceability record with the
' same reading and date.
Imports System.Web.UI
Imports website.samm_web

Namespace samm_componentes
Public Class controles_doc_pop_componente
    Inherits Componente

    ''' <summary>
    ''' Equipment of the loaded order. It is kept in ViewState because the button handlers run on a
    ''' later postback, and it reads 0 when never set.
    ''' </summary>
    Public Property a_int_idEquipo() As Integer
        Get
            Return ViewState("a_int_idEquipo")
        End Get

        Set(ByVal value As Integer)
            ViewState("a_int_idEquipo") = value
        End Set
    End Property

    Protected Sub bti_montar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_montar.Click
        s_actualizarEquipo(bus_equipo.ValorSeleccionado)
    End Sub

    Protected Sub bti_desmontar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_desmontar.Click
        ' Passing 0 sets the equipment's a_int_id_equipo to 0 instead of to a selected equipment.
        s_actualizarEquipo(0)

    End Sub

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_int_idRegistro = CType(p_str, Integer)

        If a_int_idRegistro > 0 Then

            ' se consulta la información en la tabla doc_ot 
            Dim l_doc_ot As New capadatos.samm_datos.doc_documento_ot(a_int_idRegistro, web.f_int_usuarioActual)
            a_int_idEquipo = l_doc_ot.a_int_id_equipo
            Dim l_equ_equipo As New capadatos.samm_datos.equ_equipo(l_doc_ot.a_int_id_equipo, web.f_int_usuarioActual)
            Dim l_cat_equipo As New capadatos.samm_datos.cat_catalogo_equipo(l_equ_equipo.a_int_id_catalogo_equipo, web.f_int_usuarioActual)

            ' The label, text box and required validator are toggled together, so a reading is
            ' demanded only when the catalog tracks hours.
            If l_cat_equipo.a_bol_manejaHorometro = True Then
                Label4.Visible = True
                txt_horometro.Visible = True
                rfv.Enabled = True
            Else
                Label4.Visible = False
                txt_horometro.Visible = False
                rfv.Enabled = False
            End If

            fec_fecha.FechaSeleccionada = l_doc_ot.a_dat_fecha_fh
            ' The search excludes the current equipment, so it cannot be picked as its own target.
            bus_equipo.a_str_filtroTemporal = "id<>" & a_int_idEquipo
            bus_equipo.s_enlazar()


            ' Allows the current culture's decimal separator in the hour-meter filter. When that
            ' separator is a comma, a client keypress handler is attached as well.
            ftb_horometro.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

            If ftb_horometro.ValidChars = "," Then
                txt_horometro.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If

            lbl_equipo.Text = l_equ_equipo.a_str_equipo_serial

        End If
    End Sub

    Private Sub s_actualizarEquipo(ByVal p_int_idEquipo As Integer)
        Dim l_str_resultado As String = ""

        ' se cargan elementos de equipo 
        Dim l_equ_equipo As New capadatos.samm_datos.equ_equipo(a_int_idEquipo, web.f_int_usuarioActual)

        Dim l_cat_equipo As New capadatos.samm_datos.cat_catalogo_equipo(l_equ_equipo.a_int_id_catalogo_equipo, web.f_int_usuarioActual)

        ' When the catalog has an hour meter, the reading must be strictly greater than the stored
        ' one; an equal or lower value saves nothing.
        If l_cat_equipo.a_bol_manejaHorometro = False OrElse txt_horometro.Text > l_equ_equipo.a_dbl_horometroActual Then
            l_equ_equipo.a_int_id_equipo = p_int_idEquipo
            If l_cat_equipo.a_bol_manejaHorometro = True Then
                ' Without an hour meter, the stored reading is kept, and that unchanged value is
                ' what the traceability record receives.
                l_equ_equipo.a_dbl_horometroActual = txt_horometro.Text
            End If
            l_equ_equipo.a_dat_ultimaLectura_fh = fec_fecha.FechaSeleccionada

            l_str_resultado = l_equ_equipo.f_strActualizar(Nothing)

            ' The traceability row copies the equipment's id, branch, third party and reading as
            ' they stand after the update, and it is dated with the chosen date.
            Dim l_equ_trazabilidad As New capadatos.samm_datos.equ_trazabilidad(web.f_int_usuarioActual)
            l_equ_trazabilidad.a_bol_esSoporte = False
            l_equ_trazabilidad.a_dbl_horometro = l_equ_equipo.a_dbl_horometroActual
            l_equ_trazabilidad.a_int_id_equipo = l_equ_equipo.a_int_id
            l_equ_trazabilidad.a_int_id_sucursal = l_equ_equipo.a_int_id_sucursal
            l_equ_trazabilidad.a_int_id_tercero = l_equ_equipo.a_int_id_tercero
            l_equ_trazabilidad.a_dat_fecha_ff = fec_fecha.FechaSeleccionada

            ' The insert runs even when the update returned a message, and both messages are
            ' joined into one result.
            l_str_resultado += l_equ_trazabilidad.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("equ_trazabilidad"), Nothing)

            ' An empty combined result means both the update and the insert reported nothing.
            If l_str_resultado = "" Then
                lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
            Else
                lbl_mensaje.Text = l_str_resultado
            End If
        Else
            lbl_mensaje.Text = Resources.res_mensajes.horometroInvalido
        End If

    End Sub


End Class
End Namespace
