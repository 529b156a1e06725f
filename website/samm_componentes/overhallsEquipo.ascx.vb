' This user control records overhauls for the record whose id is passed to s_enlazar and shows its
' overhaul and hour-meter cycle grids. s_enlazar hands the id to the base class, then
' s_inicializarControles resets the form, loads localized texts and attaches browser scripts, and
' s_enlazarGrillas fills both grids from Equipo. On the accept button, a browser confirm first
' summarizes the entered values. After the postback, s_insertarOverhall validates the form, saves
' through Equipo.f_str_registrarOverhall and rebinds the grids on success. Every data call uses
' a_int_idRegistro.
Imports System.Web.UI
Imports samm_logica
Imports website.samm_web
Namespace samm_componentes
Partial Public Class controles_equ_inc_overhallsEquipo
    Inherits Componente

#Region "Métodos Generales"
    ''' <summary>
    ''' The base call runs before the grids bind, because s_enlazarGrillas reads a_int_idRegistro.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        s_inicializarControles()
        s_enlazarGrillas()
    End Sub

    Private Sub s_inicializarControles()
        ' ValidChars becomes the current culture's currency decimal separator. Only when that
        ' separator is a comma does the new hour-meter box also get the pulsaNumero keypress
        ' handler.
        ftb_horometro.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_horometro.ValidChars = "," Then
            txtNuevoHorometro.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_afectaProyeccion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "afectaProyeccion")
        lbl_reparar.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "reparacionMayor")
        lbl_reiniciar.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "reiniciarHorometro")
        rbl_reiniciar.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_reiniciar.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
        rbl_reparar.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_reparar.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
        rbl_afectarProyeccion.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_afectarProyeccion.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
        lbl_titulo1.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "ciclos")
        lbl_titulo2.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "overhaults")


        ' Each call to s_enlazar empties the inputs, the radio selections and the message.
        txtNuevoHorometro.Text = ""
        fecFecha.FechaSeleccionada = Nothing
        rbl_reiniciar.ClearSelection()
        rbl_reparar.ClearSelection()
        rbl_afectarProyeccion.ClearSelection()
        lblmensaje.Text = ""

        ' Item 0 is the "yes" option, so the client id with "_0" appended targets that radio
        ' input. Choosing yes on repair shows the recommendation alert.
        rbl_reparar.Attributes.Add("onclick", "javascript:if(MM_findObj('" & rbl_reparar.ClientID & "_0').checked)alert('" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "seRecomiendaOT") & "');")
        ' The initial hour-meter box is shown only while reset is "yes" and hidden otherwise. The
        ' next line hides it on load so it starts invisible.
        rbl_reiniciar.Attributes.Add("onclick", "javascript:if(MM_findObj('" & rbl_reiniciar.ClientID & "_0').checked){" & _
                                   "MM_findObj('" & txtHorometroInicial.ClientID & "').style.visibility ='';" & _
               "}else{MM_findObj('" & txtHorometroInicial.ClientID & "').style.visibility = 'hidden';};")
        txtHorometroInicial.Style("visibility") = "hidden"

        ' The client function aa joins each label's text with its entered value or the localized
        ' yes/no, one per line, to build the confirmation text.
        Dim js_aa As String = "function aa(){var a= MM_findObj('" & lbl_reparar.ClientID & "').innerHTML + ': '; " & _
             "a += (MM_findObj('" & rbl_reparar.ClientID & "_0').checked==true)?'" + Resources.res_etiquetas.si & "\n':'" & Resources.res_etiquetas.no & "\n';" & _
             "a+= MM_findObj('" & Label2.ClientID & "').innerHTML + ': ' + MM_findObj('" & txtNuevoHorometro.ClientID & "').value + '\n';" & _
             "a+= MM_findObj('" & lbl_reiniciar.ClientID & "').innerHTML + ': '; a += (MM_findObj('" & rbl_reiniciar.ClientID & "_0').checked==true)?'" + Resources.res_etiquetas.si & "\n':'" & Resources.res_etiquetas.no & "\n';" & _
             "a+= MM_findObj('" & Label3.ClientID & "').innerHTML + ': ' + MM_findObj('" & txtHorometroInicial.ClientID & "').value + '\n';" & _
             "a+= MM_findObj('" & lbl_afectaProyeccion.ClientID & "').innerHTML + ': '; a +=(MM_findObj('" & rbl_afectarProyeccion.ClientID & "_0').checked==true)?'" + Resources.res_etiquetas.si & "\n':'" & Resources.res_etiquetas.no & "\n';" & _
             "a+= MM_findObj('" & lblFecha.ClientID & "').innerHTML + ': ' + MM_findObj('" & fecFecha.ClientIDFecha & "').value + '\n'; return a; }"
        ' If the user cancels the confirm, the script returns false and the postback to
        ' btiAceptar_Click is cancelled.
        btiAceptar.OnClientClick = "javascript:" & js_aa & "if(!confirm(aa() + '" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "nuevoOverhaul") & "')){return false;};"


    End Sub

    Public Sub s_enlazarGrillas()
        With grd_overhalls
            ' Both grids use the "id" column as their data key.
            .DataSource = Equipo.f_dtt_overHaults(a_int_idRegistro)
            .DataKeyNames = New String() {"id"}
            .DataBind()
        End With

        With grvCiclos
            .DataSource = Equipo.f_dtt_ciclosHorometro(a_int_idRegistro)
            .DataKeyNames = New String() {"id"}
            .DataBind()
        End With
    End Sub
#End Region

#Region "Eventos"
    Protected Sub btiAceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btiAceptar.Click
        s_insertarOverhall()
    End Sub
    Public Sub s_insertarOverhall()
        lblmensaje.Text = ""
        ' The form passes only with a date after 31/12/1899 and before now, plus an answer to
        ' reset or repair. For example, a date of tomorrow with repair "yes" still fails.
        If (rbl_reiniciar.SelectedValue <> "" And fecFecha.FechaSeleccionada > #12/31/1899# And fecFecha.FechaSeleccionada < Now()) Or _
            (rbl_reparar.SelectedValue <> "" And fecFecha.FechaSeleccionada > #12/31/1899# And fecFecha.FechaSeleccionada < Now()) Then

            ' Reset "yes" needs an initial hour-meter value, and answering "no" to both reset and
            ' repair is rejected.
            If rbl_reiniciar.Items(0).Selected And (txtHorometroInicial.Text = "") Then
                lblmensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "debeDiligenciar")
            ElseIf rbl_reiniciar.Items(1).Selected And rbl_reparar.Items(1).Selected Then
                lblmensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "debeDiligenciar")
            End If
        Else
            lblmensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "debeDiligenciar")
        End If

        ' Any validation message set above stops the save.
        If lblmensaje.Text = "" Then
            ' A selected value of "1" becomes True. The second argument is always 0 and the ninth
            ' is always an empty string. A non-empty returned string is shown as the error.
            lblmensaje.Text = Equipo.f_str_registrarOverhall(a_int_idRegistro, _
                                    0, _
                                    IIf(rbl_afectarProyeccion.SelectedValue = "1", True, False), _
                                    IIf(rbl_reparar.SelectedValue = "1", True, False), _
                                    IIf(rbl_reiniciar.SelectedValue = "1", True, False), _
                                    txtNuevoHorometro.Text, txtHorometroInicial.Text, _
                                    fecFecha.FechaSeleccionada, _
                                    "", _
                                    web.f_int_usuarioActual(), _
                                    web.f_str_licencia(True), _
                                    web.f_str_empresaActual("equ_equipo"))
            ' Only a successful save rebinds the grids and replaces the empty message with the
            ' success text.
            If lblmensaje.Text = "" Then
                s_enlazarGrillas()
                lblmensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
            End If
        End If

    End Sub



#End Region

End Class
End Namespace
