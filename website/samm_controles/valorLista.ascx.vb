' Shows the price lists of one catalog item in a grid. The item id and catalog type are kept in
' ViewState across postbacks, s_enlazar loads and binds the grid, and OnAceptar lets the page or a
' derived control raise the aceptar event.
Imports samm_logica
Namespace samm_controles
Partial Class controles_general_valorLista
    Inherits System.Web.UI.UserControl
#Region "Propiedades"
    ''' <summary>
    ''' Returns 0 until set, because CType of a missing ViewState entry to Integer yields 0.
    ''' </summary>
    Public Property a_int_Catalogo As Integer
        Get
            Return CType(ViewState("a_int_Catalogo"), Integer)
        End Get
        Set(value As Integer)
            ViewState("a_int_Catalogo") = value
        End Set
    End Property
    Public Property a_int_tipoCatalogo As Integer
        Get
            Return CType(ViewState("a_int_tipoCatalogo"), Integer)
        End Get
        Set(value As Integer)
            ViewState("a_int_tipoCatalogo") = value
        End Set
    End Property
    Public Event aceptar As EventHandler
    ''' <summary>
    ''' Overridable so derived controls can change how aceptar is raised.
    ''' </summary>
    Public Overridable Sub OnAceptar(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent aceptar(sender, e)
    End Sub
#End Region

#Region "Funciones y procedimientos"
    Public Sub s_enlazar()
        ' Must be called again after a_int_Catalogo changes, since the grid is bound only here.
        grd_precios.DataSource = Catalogo.f_dtt_listasDePrecioXCatalogo(a_int_Catalogo, 0, 0)
        grd_precios.DataBind()
    End Sub
#End Region
End Class
End Namespace
