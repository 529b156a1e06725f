' Lists rental detail lines with an end date so upcoming equipment returns can be reviewed,
' filtered by latest end date, catalog model and rental. s_establecerParametro preselects the
' rental given as parameter, fills defaults on its first pass, sets the labels and binds the grid.
' Each filter change or search click rebuilds the filter string and rebinds. Page_Load reapplies
' the parameter stored on the popup object whenever the record id is still 0.
Imports System.Data
Imports capadatos.samm_datos
Imports System.Web.UI
Imports samm_logica
Imports website.samm_web


Namespace samm_componentes
Partial Class controles_equ_pop_futurasDevoluciones
    Inherits Componente

    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        Me.a_int_idRegistro = p_str

        If Me.a_int_idRegistro > 0 Then
            bus_alquiler.ValorSeleccionado = a_int_idRegistro
        End If
        ' inicializar variables

        If Me.lbl_fecha.Text = "" Then
            Me.fec_fecha.FechaSeleccionada = Now
            bus_alquiler.s_enlazar()
            bus_modelo.s_enlazar()
        End If

        Me.lbl_fecha.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "Fecha_fin")
        Me.lbl_alquiler.Text = Resources.res_metadata.equ_alquiler_alquiler
        Me.lbl_modelo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_equipo_catalogo_equipo")

        Me.a_obj_pop.a_str_parametro = p_str
        s_enlazarGrilla()
    End Sub


    Private Sub s_enlazarGrilla()
        Dim str_filtro As String = f_str_filtro()
        ' The fixed lower bound keeps only rows whose end date is after 1900-01-01; the built
        ' filter is appended to it with " and ".
        Dim dtt_equDetaAl As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres("equ_alquiler_fechafin_ff>" & Quavavan.f_str_fechaBD(New DateTime(1900, 1, 1)) & str_filtro _
                                                , , "id,id_equipo,id_alquiler,equ_equipo_equipo,equ_alquiler_alquiler,ter_sucursal_sucursal,fechaDespacho_ff,equ_alquiler_fechafin_ff", web.f_str_empresaActual("equ_detallealquiler"))
        Me.gri_equipos.s_enlazar(dtt_equDetaAl, False)
    End Sub

    Private Function f_str_filtro() As String
        Dim str_Filtro As String = ""

        '' Filtro por fecha
        If Me.fec_fecha.FechaSeleccionada <> DateTime.MinValue Then
            str_Filtro = str_Filtro + " and equ_alquiler_fechafin_ff<=" & Quavavan.f_str_fechaBD(Me.fec_fecha.FechaSeleccionada)
        End If

        '' Filtro por modelo
        If bus_modelo.ValorSeleccionado > 0 Then
            ' Example: model 5 and no rental gives " and equ_alquiler_fechafin_ff<=<date> and
            ' [equ_equipo_id_catalogo.equipo]=5".
            str_Filtro = str_Filtro + " and [equ_equipo_id_catalogo.equipo]=" & bus_modelo.ValorSeleccionado
        End If

        '' Filtro por alquiler
        If bus_alquiler.ValorSeleccionado > 0 Then
            str_Filtro = str_Filtro + " and [id_alquiler]=" & bus_alquiler.ValorSeleccionado
        End If

        Return str_Filtro
    End Function

    ''' <summary>
    ''' Both dropdowns' selection events share this handler, so changing either rebinds the grid.
    ''' </summary>
    Protected Sub bus_modelo_seleccionar(sender As Object, e As EventArgs) Handles bus_modelo.seleccionar, bus_alquiler.seleccionar
        s_enlazarGrilla()
    End Sub

    Protected Sub imb_buscar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imb_buscar.Click
        s_enlazarGrilla()
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Only when no record id is set yet is the parameter saved by s_establecerParametro
        ' applied again.
        If Me.a_int_idRegistro = 0 Then
            Me.s_establecerParametro(Me.a_obj_pop.a_str_parametro)
        End If

    End Sub
End Class
End Namespace
