' Sustituto (stand-in) de SQL Server: proveedor ADO.NET "sqlserver" que ejecuta el T-SQL del código sobre MariaDB
' por medio de MySqlConnector. Cada comando reescribe su texto con Reescritor antes de ejecutarse; el SQL del código
' no se cambia. No es un proveedor de SQL Server.
Imports System.Data.Common
Imports MySqlConnector

''' <summary>Fábrica que registra web.config / app.config (DbProviderFactories, invariant "sqlserver").</summary>
Public NotInheritable Class SqlServerProviderFactory
    Inherits DbProviderFactory

    Public Shared ReadOnly Instance As New SqlServerProviderFactory()

    Private Sub New()
    End Sub

    Public Overrides Function CreateConnection() As DbConnection
        Return New SqlServerConnection()
    End Function

    Public Overrides Function CreateCommand() As DbCommand
        Return New SqlServerCommand()
    End Function

    Public Overrides Function CreateParameter() As DbParameter
        ' Parameters come out as MySqlParameter, where SqlClientFactory gives SqlParameter, so
        ' code that casts a created parameter to SqlParameter fails here.
        Return New MySqlParameter()
    End Function

    Public Overrides Function CreateDataAdapter() As DbDataAdapter
        Return New SqlServerDataAdapter()
    End Function

End Class

''' <summary>Conexión: envuelve una MySqlConnection.</summary>
Public NotInheritable Class SqlServerConnection
    Inherits DbConnection

    Friend ReadOnly a_obj_interna As MySqlConnection

    Public Sub New()
        a_obj_interna = New MySqlConnection()
    End Sub

    Public Overrides Property ConnectionString As String
        Get
            Return a_obj_interna.ConnectionString
        End Get
        Set(ByVal value As String)
            a_obj_interna.ConnectionString = value
        End Set
    End Property

    Public Overrides ReadOnly Property ConnectionTimeout As Integer
        Get
            Return a_obj_interna.ConnectionTimeout
        End Get
    End Property

    Public Overrides ReadOnly Property Database As String
        Get
            Return a_obj_interna.Database
        End Get
    End Property

    Public Overrides ReadOnly Property DataSource As String
        Get
            Return a_obj_interna.DataSource
        End Get
    End Property

    Public Overrides ReadOnly Property ServerVersion As String
        Get
            Return a_obj_interna.ServerVersion
        End Get
    End Property

    Public Overrides ReadOnly Property State As ConnectionState
        Get
            Return a_obj_interna.State
        End Get
    End Property

    Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
        a_obj_interna.ChangeDatabase(databaseName)
    End Sub

    Public Overrides Sub Open()
        a_obj_interna.Open()
    End Sub

    Public Overrides Sub Close()
        a_obj_interna.Close()
    End Sub

    Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
        Return New SqlServerTransaction(Me, a_obj_interna.BeginTransaction(isolationLevel))
    End Function

    Protected Overrides Function CreateDbCommand() As DbCommand
        Return New SqlServerCommand() With {.Connection = Me}
    End Function

    Protected Overrides ReadOnly Property DbProviderFactory As DbProviderFactory
        Get
            Return SqlServerProviderFactory.Instance
        End Get
    End Property

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then a_obj_interna.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class

''' <summary>Transacción: envuelve la MySqlTransaction y devuelve la conexión envolvente.</summary>
Public NotInheritable Class SqlServerTransaction
    Inherits DbTransaction

    Private ReadOnly a_obj_conexion As SqlServerConnection
    Friend ReadOnly a_obj_interna As MySqlTransaction

    Friend Sub New(ByVal p_obj_conexion As SqlServerConnection, ByVal p_obj_interna As MySqlTransaction)
        a_obj_conexion = p_obj_conexion
        a_obj_interna = p_obj_interna
    End Sub

    Protected Overrides ReadOnly Property DbConnection As DbConnection
        Get
            Return a_obj_conexion
        End Get
    End Property

    Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
        Get
            Return a_obj_interna.IsolationLevel
        End Get
    End Property

    Public Overrides Sub Commit()
        a_obj_interna.Commit()
    End Sub

    Public Overrides Sub Rollback()
        a_obj_interna.Rollback()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then a_obj_interna.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class

''' <summary>Comando: guarda el T-SQL tal como llega y ejecuta en MariaDB su reescritura.</summary>
Public NotInheritable Class SqlServerCommand
    Inherits DbCommand

    Private ReadOnly a_obj_interno As New MySqlCommand()
    Private a_obj_conexion As DbConnection
    Private a_obj_transaccion As DbTransaction
    Private a_str_texto As String = ""

    ''' <summary>El T-SQL recibido (sin reescribir).</summary>
    Public Overrides Property CommandText As String
        Get
            Return a_str_texto
        End Get
        Set(ByVal value As String)
            a_str_texto = If(value, "")
        End Set
    End Property

    Public Overrides Property CommandTimeout As Integer
        Get
            Return a_obj_interno.CommandTimeout
        End Get
        Set(ByVal value As Integer)
            a_obj_interno.CommandTimeout = value
        End Set
    End Property

    Public Overrides Property CommandType As CommandType
        Get
            Return a_obj_interno.CommandType
        End Get
        Set(ByVal value As CommandType)
            a_obj_interno.CommandType = value
        End Set
    End Property

    ''' <summary>
    ''' DesignTimeVisible is a plain property that starts at False and is not passed to the inner
    ''' command, whereas SqlCommand starts it at True.
    ''' </summary>
    Public Overrides Property DesignTimeVisible As Boolean

    Public Overrides Property UpdatedRowSource As UpdateRowSource
        Get
            Return a_obj_interno.UpdatedRowSource
        End Get
        Set(ByVal value As UpdateRowSource)
            a_obj_interno.UpdatedRowSource = value
        End Set
    End Property

    ' Acepta la conexión envolvente o una MySqlConnection directa.
    Protected Overrides Property DbConnection As DbConnection
        Get
            Return a_obj_conexion
        End Get
        Set(ByVal value As DbConnection)
            a_obj_conexion = value
            If value Is Nothing Then
                a_obj_interno.Connection = Nothing
            ElseIf TypeOf value Is SqlServerConnection Then
                a_obj_interno.Connection = DirectCast(value, SqlServerConnection).a_obj_interna
            Else
                a_obj_interno.Connection = DirectCast(value, MySqlConnection)
            End If
        End Set
    End Property

    Protected Overrides Property DbTransaction As DbTransaction
        Get
            Return a_obj_transaccion
        End Get
        Set(ByVal value As DbTransaction)
            a_obj_transaccion = value
            If value Is Nothing Then
                a_obj_interno.Transaction = Nothing
            ElseIf TypeOf value Is SqlServerTransaction Then
                a_obj_interno.Transaction = DirectCast(value, SqlServerTransaction).a_obj_interna
            Else
                a_obj_interno.Transaction = DirectCast(value, MySqlTransaction)
            End If
        End Set
    End Property

    Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
        Get
            Return a_obj_interno.Parameters
        End Get
    End Property

    Protected Overrides Function CreateDbParameter() As DbParameter
        Return a_obj_interno.CreateParameter()
    End Function

    Public Overrides Sub Cancel()
        a_obj_interno.Cancel()
    End Sub

    Public Overrides Sub Prepare()
        s_preparar()
        a_obj_interno.Prepare()
    End Sub

    Public Overrides Function ExecuteNonQuery() As Integer
        s_preparar()
        Return a_obj_interno.ExecuteNonQuery()
    End Function

    Public Overrides Function ExecuteScalar() As Object
        s_preparar()
        Return a_obj_interno.ExecuteScalar()
    End Function

    Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
        s_preparar()
        Return a_obj_interno.ExecuteReader(behavior)
    End Function

    ' El texto que va a MariaDB: la reescritura del T-SQL (o el nombre del procedimiento, sin dbo.).
    Private Sub s_preparar()
        If a_obj_interno.CommandType = CommandType.StoredProcedure Then
            a_obj_interno.CommandText = Reescritor.f_str_nombreProcedimiento(a_str_texto)
        Else
            a_obj_interno.CommandText = Reescritor.f_str_reescribir(a_str_texto, AddressOf f_bol_columnaTexto)
        End If
    End Sub

    ' Columnas de texto de cada base (por servidor y base), leídas una vez de information_schema cuando hacen falta.
    Private Shared ReadOnly m_dic_columnasTexto As New System.Collections.Concurrent.ConcurrentDictionary(Of String, HashSet(Of String))

    Private Function f_bol_columnaTexto(ByVal p_str_columna As String) As Boolean
        Dim l_obj_conexion As MySqlConnection = a_obj_interno.Connection
        If l_obj_conexion Is Nothing OrElse l_obj_conexion.State <> ConnectionState.Open Then Return False
        Dim l_str_clave As String = l_obj_conexion.DataSource & "/" & l_obj_conexion.Database
        Dim l_hsh As HashSet(Of String) = Nothing
        If Not m_dic_columnasTexto.TryGetValue(l_str_clave, l_hsh) Then
            l_hsh = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            ' Solo los nombres que son de texto en todas las tablas y vistas donde aparecen.
            Using l_obj_comando As New MySqlCommand("select column_name from information_schema.columns where table_schema = database() " &
                    "group by column_name having min(data_type in ('char','varchar','tinytext','text','mediumtext','longtext','enum','set')) = 1",
                    l_obj_conexion, a_obj_interno.Transaction)
                Using l_obj_lector As MySqlDataReader = l_obj_comando.ExecuteReader()
                    While l_obj_lector.Read()
                        l_hsh.Add(l_obj_lector.GetString(0))
                    End While
                End Using
            End Using
            m_dic_columnasTexto.TryAdd(l_str_clave, l_hsh)
        End If
        Return l_hsh.Contains(p_str_columna)
    End Function

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then a_obj_interno.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class

''' <summary>Adaptador: el de ADO.NET sobre los comandos del proveedor.</summary>
Public NotInheritable Class SqlServerDataAdapter
    Inherits DbDataAdapter
End Class
