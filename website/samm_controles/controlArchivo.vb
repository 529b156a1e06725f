' Holds the settings a page gives a file control. The table name, record id, main file names and
' editable flag live in ViewState, so they survive postbacks. The hide-browse flag and the title
' are overridable and keep nothing in this class.
Namespace samm_controles
    Public Class controlArchivo
        Inherits System.Web.UI.UserControl

        Public Overridable Property a_bln_ocultarExaminar As Boolean
            Get

            End Get
            Set(ByVal value As Boolean)

            End Set
        End Property

        Public Overridable Property a_str_titulo() As String
            Get
                Return ""
            End Get
            Set(ByVal value As String)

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
        Public Property a_int_id() As Integer
            Get
                ' A key that was never set returns Nothing, which converts to 0 here; the string
                ' properties then return Nothing and the Boolean one False.
                Return Me.ViewState("a_int_id")
            End Get
            Set(ByVal value As Integer)
                Me.ViewState("a_int_id") = value
            End Set
        End Property
        Public Property a_str_archivoPrincipal() As String
            Get
                Return Me.ViewState("a_str_archivoPrincipal")
            End Get
            Set(ByVal value As String)
                Me.ViewState("a_str_archivoPrincipal") = value
            End Set
        End Property
        ''' <summary>
        ''' Kept under its own key, so setting it leaves a_str_archivoPrincipal unchanged.
        ''' </summary>
        Public Property a_str_archivoPrincipalLogo() As String
            Get
                Return Me.ViewState("a_str_archivoPrincipalLogo")
            End Get
            Set(ByVal value As String)
                Me.ViewState("a_str_archivoPrincipalLogo") = value
            End Set
        End Property
        Public Overridable Property a_bln_esEditable() As Boolean
            Get
                Return Me.ViewState("a_bln_esEditable")
            End Get
            Set(ByVal value As Boolean)
                Me.ViewState("a_bln_esEditable") = value
            End Set
        End Property
    End Class
End Namespace
