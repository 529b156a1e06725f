Namespace samm_componentes
''' <summary>
''' All state is kept in ViewState, so the values persist across postbacks only while ViewState is
''' enabled.
''' </summary>
Public Class lnk_Documento
    Inherits System.Web.UI.UserControl

#Region "Propiedades"
    Public Property a_ind_idEquipo() As Integer
        Get
            ' An unset key returns Nothing, which reads as 0 for the Integer properties and False
            ' for the Boolean ones.
            Return ViewState("a_ind_idEquipo")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_ind_idEquipo") = value
        End Set
    End Property
    Public Property a_ind_idDocumento() As Integer
        Get
            Return ViewState("a_ind_idDocumento")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_ind_idDocumento") = value
        End Set
    End Property
    Public Property a_bol_mostrarOT() As Boolean
        Get
            Return ViewState("a_bol_mostrarOT")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_mostrarOT") = value
        End Set
    End Property

    ''' <summary>
    ''' Se utiliza para indicar si se muestra alguna computadora ligada al documento, se guarda en el ViewState
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property a_bol_mostrarSOL() As Boolean
        Get
            Return ViewState("a_bol_mostrarSOL")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_mostrarSOL") = value
        End Set
    End Property

    ''' <summary>
    ''' Se utiliza para mostrar la información relacionada al equipoo asignado
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property a_bol_mostrarInfoEquipo() As Boolean
        Get
            Return ViewState("a_bol_mostrarInfoEquipo")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_mostrarInfoEquipo") = value
        End Set
    End Property

    ''' <summary>
    ''' Guarda la informacion del equipo relacionado al documento, es util para caso en que el documento
    ''' ya no tiene el equipoasignado  o ya no existe 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property a_str_infoEquipo() As String
        Get
            ' Returns Nothing until a value has been stored.
            Return ViewState("a_str_infoEquipo")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_infoEquipo") = value
        End Set
    End Property
#End Region

#Region "Métodos"
    ''' <summary>
    ''' Does nothing here; derived controls override it.
    ''' </summary>
    Public Overridable Sub s_enlazar()

    End Sub
#End Region
End Class
End Namespace
