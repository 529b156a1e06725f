' A popup that adds equipment to a rental document. s_establecerParametro reads the document id
' from the parameter, loads the client's branches into drp_sucursal and prepares bus_equipo.
' Clicking AgregarEquipo inserts one rental detail per selected piece of equipment and then raises
' OnAceptar. The document id and the branch table are kept in ViewState, and Page_Init reruns the
' setup on a postback while the id is still 0.
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Web.UI.WebControls
Namespace samm_componentes
Partial Class controles_alq_pop_equipo
    Inherits samm_componentes.Componente
    ''' <summary>
    ''' Zero means not set, because an empty ViewState entry converts to 0.
    ''' </summary>
    Private Property a_int_idalquiler As Integer
        Get
            Return Me.ViewState("a_int_idalquiler")
        End Get

        Set(value As Integer)
            Me.ViewState("a_int_idalquiler") = value
        End Set
    End Property
    Private Property a_dtt_Sucursal As DataTable
        Get
            Return Me.ViewState("a_dtt_Sucursal")
        End Get
        Set(value As DataTable)
            Me.ViewState("a_dtt_Sucursal") = value
        End Set
    End Property
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        Dim lds_Datos As New DataSet
        a_obj_pop.a_str_parametro = p_str
        ' The parameter is pipe-separated and only its first segment is used, so "25|x" gives
        ' document 25. CInt throws if that segment is not numeric.
        a_int_idalquiler = CInt(p_str.Split(CChar("|"))(0))
        Me.f_dbl_obtenerSucursal(a_int_idalquiler)
        bus_equipo.s_enlazar()
        drp_sucursal.DataSource = a_dtt_Sucursal
        drp_sucursal.DataTextField = "sucursal"
        drp_sucursal.DataValueField = "id"
        drp_sucursal.DataBind()

    End Sub


    Private Sub CrearConfiguracion()
        If String.IsNullOrEmpty(bus_equipo.ValorSeleccionado) Then Return
        ' ValorSeleccionado holds comma-separated equipment ids, so "3,8" inserts two details,
        ' both with the same branch and dates.
        For Each l_str_id As String In bus_equipo.ValorSeleccionado.Split(CChar(","))
            Dim l_estadoalquiler As New equ_detalleAlquiler(samm_web.web.f_int_usuarioActual)
            l_estadoalquiler.a_int_id_equipo = CInt(l_str_id)
            l_estadoalquiler.a_int_id_sucursal = CInt(drp_sucursal.SelectedValue)
            l_estadoalquiler.a_dat_fechaDespacho_ff = fechadespacho.FechaSeleccionada
            l_estadoalquiler.a_dat_fechaDevolucion_ff = fechadesvolucion.FechaSeleccionada
            l_estadoalquiler.a_int_id_documento_alquiler = a_int_idalquiler
            l_estadoalquiler.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)

        Next
        ' Raised with the command "consultar" only after the inserts, so nothing is raised when no
        ' equipment is selected.
        MyBase.OnAceptar(New CommandEventArgs("consultar", ""))
    End Sub

    Protected Sub Page_Init(sender As Object, e As System.EventArgs) Handles Me.Init
        If (Me.IsPostBack) Then
            If (Me.a_int_idalquiler = 0) Then
                'recargar el dataset para que todo funcione 
                Me.s_establecerParametro(a_obj_pop.a_str_parametro)
            End If
        End If
    End Sub

    Protected Sub AgregarEquipo_Click(sender As Object, e As EventArgs) Handles AgregarEquipo.Click
        CrearConfiguracion()
    End Sub
    Private Function f_dbl_obtenerSucursal(p_int_detallealquier As Integer) As Double
        ' Loads the branches of the client tercero of the rental document with this id. The result
        ' goes into a_dtt_Sucursal, where s_establecerParametro reads it.
        a_dtt_Sucursal = ter_sucursal.f_dttter_sucursales("id_tercero in (select id_tercero_cliente from doc_documento where id=" & p_int_detallealquier & ")", "", "", samm_web.web.f_str_empresaActual)
    End Function
End Class
End Namespace
