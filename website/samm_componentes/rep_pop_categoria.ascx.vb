Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_rep_pop_categoria
    Inherits Componente

    ''' <summary>
    ''' Obtine o establece el parámetro que se envía a la vista desde la que se llamó este componente.
    ''' Es un string con multiples valores separados por el caracter "|". Donde el primer valor siempre corresponde al identificador de la operación
    ''' </summary>
    Public Property a_str_parametro() As String
        Get
            ' Kept in ViewState so the value survives postbacks.
            Return ViewState("a_str_parametro")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_parametro") = value
        End Set
    End Property

    ''' <summary>
    ''' Establece el parámetro y el identificador del registro a cargar. Si es el caso, carga la información del registro.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        a_obj_pop.a_str_parametro = p_str
        ' Here the whole parameter is the record id with no "|" segments, so it must convert to a
        ' number.
        a_int_idRegistro = p_str
        a_str_parametro = p_str
        ' The record is loaded first so its category is selected before s_enlazar runs.
        s_cargarReporteCategoria()
        s_inicializarControles()
    End Sub

    ''' <summary>
    ''' Carga todas las listas y establece el comportamiento de los controles.
    ''' </summary>
    Private Sub s_inicializarControles()
        lbl_reporteCategoria.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "rep_reporte_categoria_reporte_categoria")
        lbl_categoria.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "rep_reporte_categoria_reporte_categoria")

        bus_categoria.s_enlazar()

    End Sub

    Private Sub s_cargarReporteCategoria()
        Dim v_rep_reporte_categoria As samm_datos.rep_reporte_categoria
        v_rep_reporte_categoria = New samm_datos.rep_reporte_categoria(a_int_idRegistro, web.f_int_usuarioActual())

        txt_reportecategoria.Text = v_rep_reporte_categoria.a_str_reporte_categoria
        bus_categoria.ValorSeleccionado = v_rep_reporte_categoria.a_int_id_categoria

        v_rep_reporte_categoria = Nothing
    End Sub

    ''' <summary>
    ''' This pop-up always updates an existing category and never inserts.
    ''' </summary>
    Protected Sub bti_guardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_guardar.Click
        lbl_mensaje.Text = ""
        Dim v_rep_reporte_categoria As samm_datos.rep_reporte_categoria
        v_rep_reporte_categoria = New samm_datos.rep_reporte_categoria(a_int_idRegistro, web.f_int_usuarioActual())

        v_rep_reporte_categoria.a_int_id_categoria = bus_categoria.ValorSeleccionado
        v_rep_reporte_categoria.a_str_reporte_categoria = txt_reportecategoria.Text

        lbl_mensaje.Text = v_rep_reporte_categoria.f_strActualizar(Nothing)

        ' An empty message means success. The label is made visible only on failure, so the error
        ' shows inside the pop-up.
        If lbl_mensaje.Text = "" Then
            MyBase.OnAceptar(Page, New CommandEventArgs("categoria", "aceptarConfirmar"))
        Else
            lbl_mensaje.Visible = True
        End If

        v_rep_reporte_categoria = Nothing
    End Sub
End Class
End Namespace
