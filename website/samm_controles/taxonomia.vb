' Abstract base for a taxonomy selector. Validation group, required flag, table, page and CSS
' class live in ViewState. Setting CssClass also calls s_cambiarEstilos, which each derived class
' must implement. Onseleccionar raises seleccionar only when a_bol_postBack is True, and in this
' class that getter returns False, so the event fires only if an override returns True.
Namespace samm_controles
    Public MustInherit Class taxonomia
        Inherits System.Web.UI.UserControl

        Public Overridable Property ValorSeleccionado() As Integer
            Get

            End Get
            Set(ByVal value As Integer)

            End Set
        End Property

        Public Property a_str_grupoValidacion() As String
            Get
                Return Me.ViewState("a_str_grupoValidacion")
            End Get
            Set(ByVal value As String)
                Me.ViewState("a_str_grupoValidacion") = value
            End Set
        End Property

        Public Overridable Property a_bln_obligatorio() As Boolean
            Get
                ' An unset value means not required, since Nothing converts to False.
                Return Me.ViewState("a_bln_obligatorio")
            End Get
            Set(ByVal value As Boolean)
                Me.ViewState("a_bln_obligatorio") = value
            End Set
        End Property
        Public Property a_str_tabla() As String
            Get
                Return Me.ViewState("a_str_tabla")
            End Get
            Set(ByVal value As String)
                Me.ViewState("a_str_tabla") = value
            End Set
        End Property
        Public Shadows Property CssClass() As String

            Get
                Return Me.ViewState("CssClass")
            End Get
            Set(ByVal value As String)
                Me.ViewState("CssClass") = value
                ' Runs after the value is stored, so s_cambiarEstilos can read either its argument
                ' or CssClass.
                s_cambiarEstilos(value)
            End Set
        End Property
        Public Overridable Property a_bol_postBack() As Boolean
            Get

            End Get
            Set(ByVal value As Boolean)

            End Set
        End Property

        Public Property a_str_pagina As String
            Get
                Return Me.ViewState("a_str_pagina")
            End Get
            Set(value As String)
                Me.ViewState("a_str_pagina") = value
            End Set
        End Property

#Region "Eventos"
        Public Shadows Event seleccionar As EventHandler
#End Region
        ''' <summary>
        ''' The event-handler signature lets it be wired to a child control's selection event; the
        ''' event is re-raised with this control as sender.
        ''' </summary>
        Public Overridable Sub Onseleccionar(ByVal sender As Object, ByVal e As EventArgs)
            If Me.a_bol_postBack Then
                RaiseEvent seleccionar(Me, e)
            End If
        End Sub
        Public Overridable Sub s_enlazar()

        End Sub

        Public MustOverride Sub s_cambiarEstilos(ByVal p_str As String)
    End Class
End Namespace
