' Shows the production events of one piece of equipment within a date range in a grid, and opens a
' checklist popup for a chosen row. Page_Init fills the labels and sets the default range, from
' the start of the current month to now. The equipment id passed to s_enlazar is kept in
' ViewState, so the Aceptar button and later postbacks can query the grid again with the same id
' and the dates the user picks. An empty result shows a resource message in place of rows.
Imports capadatos
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_inc_produccion
    Inherits Componente
    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        s_inicializarControles()
    End Sub


    ''' <summary>
    ''' Backed by ViewState so the id survives postbacks; an unset key gives Nothing, which converts
    ''' to 0.
    ''' </summary>
    Public Property a_int_equipo As Integer
        Get
            Return ViewState("a_int_equipo")
        End Get
        Set(value As Integer)
            ViewState("a_int_equipo") = value
        End Set
    End Property

    Public Overrides Sub s_enlazar(o_int_equipo As Integer)
        a_int_equipo = o_int_equipo
        s_enlazarGrilla()
    End Sub
    ''' <summary>
    ''' Runs on Init, before any s_enlazar call, so both date pickers already hold values when the
    ''' grid is first queried.
    ''' </summary>
    Private Sub s_inicializarControles()
        lbl_fechaDesde.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaInicial")
        lbl_fechaHasta.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaFinal")
        lbl_mensaje.Text = ""
        fec_fecha_fin.FechaSeleccionada = Now
        Dim int_mes As Integer
        Dim int_anio As Integer

        int_mes = Now.Month
        int_anio = Now.Year
        lbl_mensaje.Visible = False
        ' Builds day 01 of the current month as text, parses it with CDate under the current
        ' culture, then reformats and converts it back. The result is a date on the first of the
        ' month.
        fec_fecha_ini.FechaSeleccionada = CType(Format(CDate("01" & "/" & int_mes & "/" & int_anio), "dd/MM/yyyy HH:mm"), Date)
    End Sub


    Public Sub s_enlazarGrilla()

        ' The filter keeps events of the stored equipment whose start falls between the two picker
        ' values, both inclusive under BETWEEN, written as yyyy-MM-dd HH:mm:ss text, and scoped to
        ' the current company.
        Dim dtt_produccion As DataTable = samm_datos.dis_evento.f_dttdis_eventos(" id_equipo = " & a_int_equipo &
                                                                                 " and fechaHoraInicio_ff BETWEEN '" & Format(fec_fecha_ini.FechaSeleccionada, "yyyy-MM-dd HH:mm:ss") & "' and  '" & Format(fec_fecha_fin.FechaSeleccionada, "yyyy-MM-dd HH:mm:ss") & "'", "", "",
                                                                                 web.f_str_empresaActual)

        With grd_produccion_equipo
            .DataSource = dtt_produccion
            .DataBind()

        End With

        ' Hides the message again when rows exist, so a notice from an earlier empty search does
        ' not linger.
        If dtt_produccion.Rows.Count = 0 Then
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noexistenProduccion")
            lbl_mensaje.Visible = True
        Else
            lbl_mensaje.Text = ""
            lbl_mensaje.Visible = False
        End If
    End Sub


    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_enlazarGrilla()
    End Sub

    Protected Sub grd_produccion_equipo_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grd_produccion_equipo.RowCommand
        Dim str_titulo As String

        ' Rows with an empty argument are ignored. Any other argument must be an integer text, or
        ' CInt throws.
        If e.CommandArgument <> "" Then
            Dim int_Registro As Integer = CInt(e.CommandArgument)
            Dim str_nombreComando As String = e.CommandName

            Select Case str_nombreComando
                Case "listaChequeo"
                    If int_Registro > 0 Then
                        Dim o_page = CType(Page, FormularioASPX)
                        str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "listaschequeo")
                        o_page.popup.a_str_titulo = str_titulo
                        o_page.popup.a_str_control = "equ/pop_produccionListaChequeo.ascx"
                        ' Str puts a leading space before positive numbers, so row 12 on equipment
                        ' 7 gives " 12| 7". The popup control receives that text.
                        o_page.popup.a_str_parametro = Str(int_Registro) & "|" & Str(a_int_equipo)
                        o_page.popup.a_bol_mostrarSAMM = True
                        o_page.popup.a_bol_visible = True
                        o_page.Visible = True
                    End If
            End Select
        End If
    End Sub

End Class
End Namespace
