' Sets the contract for a date-time picker. FechaSeleccionada forwards writes to s_establecerFecha
' and reads to f_dat_retornarFecha, both protected and overridable, so the date is kept wherever a
' derived control keeps it. The base versions store nothing and return the default DateTime, and
' the prefix, client ID and hour-change properties return empty strings.
Namespace samm_controles
    Public Class fechaAvanzada
        Inherits System.Web.UI.UserControl

        Public Property FechaSeleccionada() As DateTime
            Set(ByVal p_dat_fecha As DateTime)
                s_establecerFecha(p_dat_fecha)
            End Set
            Get
                Return f_dat_retornarFecha()
            End Get
        End Property

        Public Overridable Property a_str_prefijo() As String
            Get
                Return ""
            End Get
            Set(ByVal value As String)

            End Set
        End Property

        Public Overridable ReadOnly Property ClientIDFecha() As String
            Get
                Return ""
            End Get
        End Property

        Public Overridable ReadOnly Property ClientIDHora() As String
            Get
                Return ""
            End Get
        End Property
        Protected Overridable Function f_dat_retornarFecha() As DateTime

        End Function

        Protected Overridable Sub s_establecerFecha(ByVal p_dat_fecha As DateTime)
        End Sub

        Public Overridable Property onTxtHoraChange() As String
            Get
                Return ""
            End Get
            Set(ByVal value As String)

            End Set
        End Property


    End Class
End Namespace
