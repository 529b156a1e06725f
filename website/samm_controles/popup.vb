' Base for a popup control. Position, target control, display flags and search value live in
' ViewState across postbacks, while visibility, parameter and title are overridable. Accepting
' raises the aceptar event through one of three OnAceptar overloads. The image-click overload
' wraps the first part of the parameter in a CommandEventArgs and then hides the popup.
Imports System.Web.UI.WebControls

Namespace samm_controles
    Public Class popup
        Inherits System.Web.UI.UserControl

        Public Overridable Property a_bol_visible() As Boolean
            Get

            End Get
            Set(ByVal value As Boolean)

            End Set
        End Property


        Public Overridable Property a_str_parametro() As String
            Get
                Return ""
            End Get
            Set(ByVal value As String)

            End Set
        End Property

        Public Overridable Property a_str_titulo() As String
            Get
                Return ""
            End Get
            Set(ByVal value As String)

            End Set
        End Property

        ''' <summary>
        ''' Stored under the key "m_int_arriba", not the property name, so any code reading
        ''' ViewState directly must use that key; a_int_izquierda follows the same pattern.
        ''' </summary>
        Public Property a_int_arriba() As Integer
            Get
                Return Me.ViewState("m_int_arriba")
            End Get
            Set(ByVal value As Integer)
                Me.ViewState("m_int_arriba") = value
            End Set
        End Property
        Public Property a_int_izquierda() As Integer
            Get
                Return Me.ViewState("m_int_izquierda")
            End Get
            Set(ByVal value As Integer)
                Me.ViewState("m_int_izquierda") = value
            End Set
        End Property
        Public Property a_str_control() As String
            Get
                Return Me.ViewState("a_str_control")
            End Get
            Set(ByVal value As String)
                Me.ViewState("a_str_control") = value
            End Set
        End Property
        Public Property a_bol_mostrarSAMM() As Boolean
            Get
                Return Me.ViewState("a_bol_mostrarSAMM")
            End Get
            Set(ByVal value As Boolean)
                Me.ViewState("a_bol_mostrarSAMM") = value
            End Set
        End Property
        'setea si se abre desde tab catastro
        Public Property a_bol_abreDesdeTab As Boolean
            Get
                Return Me.ViewState("a_bol_abreDesdeTab")
            End Get
            Set(value As Boolean)
                Me.ViewState("a_bol_abreDesdeTab") = value
            End Set
        End Property

        Public Property a_str_valorbus As String
            Get
                Return Me.ViewState("a_str_valorbus")
            End Get
            Set(value As String)
                Me.ViewState("a_str_valorbus") = value
            End Set
        End Property

#Region "Eventos"
        Public Event aceptar As EventHandler
#End Region

        ''' <summary>
        ''' Lets code raise aceptar with any EventArgs, for example a CommandEventArgs it built
        ''' itself.
        ''' </summary>
        Public Overridable Sub OnAceptar(ByVal e As EventArgs)
            RaiseEvent aceptar(Me, e)
        End Sub

        Public Overridable Sub OnAceptar(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)

            Dim nueva As CommandEventArgs
            ' Only the text before the first "|" becomes the CommandArgument, e.g. "15|cliente"
            ' gives "15"; a parameter without "|" is passed whole.
            nueva = New CommandEventArgs("aceptarConfirmar", a_str_parametro.Split("|")(0))

            RaiseEvent aceptar(Me, nueva)
            ' Set only after every aceptar handler has returned.
            a_bol_visible = False

        End Sub

        ''' <summary>
        ''' Matches the standard event-handler signature so it can be wired to a control's Click; e
        ''' is passed on unchanged.
        ''' </summary>
        Public Overridable Sub OnAceptar(ByVal sender As Object, ByVal e As EventArgs)

            RaiseEvent aceptar(Me, e)

        End Sub
        Public Overridable Sub s_descargarViewState()

        End Sub
    End Class
End Namespace
