' Shows for one piece of equipment whether it is rented in another rental, and lists its
' reservations in a grid. The host passes "equipo|alquiler" to s_establecerParametro, which stores
' both ids in ViewState and calls s_consultarmovimientos.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports samcore
Namespace samm_componentes


    Partial Public Class controles_alq_pop_reservasequipo

        Inherits Componente
        ''' <summary>
        ''' Obtained once per control instance when it is created and used only for the reservations
        ''' query.
        ''' </summary>
        Private t_obj_config As samcore.IConfiguracion = samcore.FabricaConfiguracion.f_obj_obtenerconfiguracion
        Private Property a_int_equipo() As Integer
            Get
                Return Me.ViewState.Item("a_int_equipo")
            End Get
            Set(ByVal value As Integer)
                Me.ViewState.Item("a_int_equipo") = value
            End Set
        End Property

        Private Property a_int_alquiler() As Integer
            Get
                Return Me.ViewState.Item("a_int_alquiler")
            End Get
            Set(ByVal value As Integer)
                Me.ViewState.Item("a_int_alquiler") = value
            End Set
        End Property

        Public Overrides Sub s_establecerParametro(ByVal p_str As String)
            MyBase.s_establecerParametro(p_str)

            ' Needs two integer parts separated by "|". A missing second part throws.
            a_int_equipo = p_str.Split("|")(0)
            a_int_alquiler = p_str.Split("|")(1)
            s_consultarmovimientos()

        End Sub

        Protected Sub s_consultarmovimientos()
            ' Passes a fixed date to the other-rental check. The label always shows the heading,
            ' even when the result is empty.
            lbl_alquilado.Text = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "equipoenalquiler") & ": " & samcore.FabricaDespacho.f_obj_despacho.f_str_equipoAlquiladoOtroAlquiler(a_int_equipo, a_int_alquiler, #1/1/1900#)
            Dim reservas As DataTable = t_obj_config.f_dtt_equiposEnReservas(a_int_equipo, a_int_alquiler)
            ' Headers written as "resourcefile,key" are replaced by resource text before binding.
            For Each row As DataControlField In grv_reservas.Columns
                If row.HeaderText.Contains(",") Then
                    row.HeaderText = Aplicacion.f_str_textoRecurso(row.HeaderText.Split(",")(0), row.HeaderText.Split(",")(1))
                End If
            Next
            grv_reservas.DataSource = reservas
            grv_reservas.DataBind()
        End Sub


    End Class

End Namespace
