Namespace samm_controles
    ''' <summary>
    ''' La lista de botones de radio de las páginas (web.config, tagMapping): como en .NET, SelectedValue = Nothing quita la
    ''' selección; Mono la deja, y el formulario que se limpia para buscar seguiría filtrando por la opción del registro abierto.
    ''' </summary>
    Public Class listaBotonesRadio
        Inherits System.Web.UI.WebControls.RadioButtonList

        Public Overrides Property SelectedValue As String
            Get
                Return MyBase.SelectedValue
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then ClearSelection() Else MyBase.SelectedValue = value
            End Set
        End Property
    End Class
End Namespace
