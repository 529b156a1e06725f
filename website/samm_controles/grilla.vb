' Base for a grid control that keeps the medium-size flag and the selected value in ViewState. Its
' Seleccionar, Ordenar and Paginar events are each raised through a protected overridable On
' method that derived grids can call or override. s_enlazar takes the DataTable to bind and
' whether to show the ID, and does nothing here.
Namespace samm_controles
    Public Class Grilla
        Inherits System.Web.UI.UserControl

        Public Property a_bln_tamanioMedio As Boolean
            Set(value As Boolean)
                Me.ViewState("a_bln_tamanioMedio") = value
            End Set
            Get
                Return Me.ViewState("a_bln_tamanioMedio")
            End Get
        End Property

        Public Event Seleccionar As EventHandler
        Public Event Ordenar As EventHandler
        Public Event Paginar As EventHandler

        Public Property a_int_valorSeleccionado() As Integer
            Set(ByVal p_int_valor As Integer)
                Me.ViewState("a_int_valorSeleccionado") = p_int_valor
            End Set
            Get
                ' Returns 0 when nothing has been stored yet, since Nothing converts to 0.
                Return Me.ViewState("a_int_valorSeleccionado")
            End Get
        End Property

        Protected Overridable Sub OnSeleccionar(ByVal e As EventArgs)
            RaiseEvent Seleccionar(Me, e)
        End Sub

        Protected Overridable Sub OnOrdenar(ByVal e As EventArgs)
            RaiseEvent Ordenar(Me, e)
        End Sub

        Protected Overridable Sub OnPaginar(ByVal e As EventArgs)
            RaiseEvent Paginar(Me, e)
        End Sub

        Public Overridable Sub s_enlazar(ByVal p_dataTable As DataTable, Optional ByVal p_bol_mostrarID As Boolean = False)
        End Sub

    End Class

End Namespace
