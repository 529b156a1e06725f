' Base for a suggestions control that keeps its value list and its close-popup and has-suggestions
' flags in ViewState. When no ID is set, both s_enlazar and s_ejecutarSugeridos give the control
' an ID derived from its runtime type name. An ID that is already set is left unchanged.
Namespace samm_controles
    Public Class sugerido
        Inherits System.Web.UI.UserControl
        Public Property str_valores() As String
            Get
                Return Me.ViewState("str_valores")
            End Get
            Set(ByVal value As String)
                Me.ViewState("str_valores") = value
            End Set
        End Property
        Public Property bln_cerrarPOP() As Boolean
            Get
                Return Me.ViewState("bln_cerrarPOP")
            End Get
            Set(ByVal value As Boolean)
                Me.ViewState("bln_cerrarPOP") = value
            End Set
        End Property
        Public Property bln_haySugeridos() As Boolean
            Get
                Return Me.ViewState("bln_haySugeridos")
            End Get
            Set(ByVal value As Boolean)
                Me.ViewState("bln_haySugeridos") = value
            End Set
        End Property

        Public Overridable Sub s_enlazar(ByVal p_id As Integer)
            If Me.ID Is Nothing Then
                ' A type name like "ns.buscar_ascx" keeps its second dot-separated segment,
                ' "buscar_ascx", then drops the last five characters to give "buscar". Only that
                ' second segment survives when there are more dots, and a result shorter than five
                ' characters makes Substring throw.
                Me.ID = Me.GetType.ToString

                If Me.ID.Contains(".") Then
                    Me.ID = (Me.ID.Split(".")(1))
                End If

                Me.ID = Me.ID.Substring(0, Me.ID.Length - 5)
            End If
        End Sub
        Public Overridable Sub s_ejecutarSugeridos()
            If Me.ID Is Nothing Then
                Me.ID = Me.GetType.ToString

                If Me.ID.Contains(".") Then
                    Me.ID = (Me.ID.Split(".")(1))
                End If

                Me.ID = Me.ID.Substring(0, Me.ID.Length - 5)
            End If
        End Sub
    End Class
End Namespace
