' Adds spare parts to a rental. s_establecerParametro takes the rental id as the first
' "|"-separated part. It restricts the bus_repuesto search to parts linked by tempario to the
' equipment on that rental's detail lines. On the create button, each selected part becomes a new
' rental detail line with the chosen dispatch and return dates. Page_Init rebuilds the setup on
' postbacks.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports website.samm_web
Namespace samm_componentes
    Partial Public Class controles_alq_pop_repuestos
        Inherits Componente


#Region "propiedades"


        Private Property a_int_idalquiler() As Integer
            Get
                Return Me.ViewState.Item("a_int_idalquiler")
            End Get
            Set(ByVal value As Integer)
                Me.ViewState.Item("a_int_idalquiler") = value
            End Set
        End Property

#End Region
        Public Overrides Sub s_establecerParametro(ByVal p_str As String)
            MyBase.s_establecerParametro(p_str)
            Dim ds As New DataSet
            a_obj_pop.a_str_parametro = p_str
            a_int_idalquiler = p_str.Split("|"c)(0)
            ' The filter joins parts to tempario details, to equipment catalogs, to equipment, to
            ' this rental's detail lines. Only equipment with id above 0 counts.
            bus_repuesto.a_str_filtroTemporal = "id in( select rep.id from [cat_catalogo.repuesto] rep inner join [cat_detalleTempario] det on rep.id =det.[id_catalogo] inner join [cat_catalogo.equipo_catalogo.tempario] temp on temp.[id_catalogo.tempario] =det.[id_catalogo.tempario] inner join equ_equipo equ on equ.[id_catalogo.equipo] =temp .[id_catalogo.equipo] " &
                                                " inner join equ_detalleAlquiler de on de.id_equipo= equ.id and equ.id>0 where de.[id_documento.Alquiler] in (" & a_int_idalquiler & "))"
            bus_repuesto.s_enlazar()
        End Sub
        Private Sub CrearConfiguracionRepuesto()

            ' One rental line is inserted per selected part, all with the same dates. Empty
            ' elements are skipped, so an empty selection inserts nothing.
            For Each intrepuesto As String In bus_repuesto.ValorSeleccionado.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                Dim detcot As New equ_detalleAlquiler(web.f_int_usuarioActual)
                detcot.a_int_id_catalogo = intrepuesto
                detcot.a_dat_fechaDespacho_ff = fechadespacho.FechaSeleccionada
                detcot.a_dat_fechaDevolucion_ff = fechadesvolucion.FechaSeleccionada
                detcot.a_int_id_documento_alquiler = a_int_idalquiler
                ' Each line is inserted separately with the license and current company, so
                ' earlier inserts stay if a later one fails.
                detcot.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            Next
            ' Raised even when nothing was selected, so the host refreshes its parts list through
            ' the "consultarrepuestos" command.
            Me.OnAceptar(New CommandEventArgs("consultarrepuestos", ""))
        End Sub


        Protected Sub CreaRepuesto_Click(sender As Object, e As EventArgs) Handles CreaRepuesto.Click
            CrearConfiguracionRepuesto()
        End Sub

        ''' <summary>
        ''' ViewState is loaded after Init, so here the rental id reads 0 on postbacks. The setup is
        ''' re-run from the parameter kept in a_obj_pop, which restores the search filter before
        ''' click events run.
        ''' </summary>
        Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
            If IsPostBack Then
                If a_int_idalquiler = 0 Then
                    s_establecerParametro(a_obj_pop.a_str_parametro)
                End If
            End If
        End Sub
    End Class
End Namespace
