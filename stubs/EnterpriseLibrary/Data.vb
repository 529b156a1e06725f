' Sustituto (stand-in) de la parte de datos de Microsoft Enterprise Library: no es la biblioteca original.
' Escrito a partir de los llamadores del sitio y de la documentación pública de la biblioteca.
' Database ejecuta comandos ADO.NET sobre el DbProviderFactory que nombra el providerName de la cadena de conexión.
Imports System.Configuration
Imports System.Data.Common
Imports System.Xml.Linq

Namespace Global.Microsoft.Practices.EnterpriseLibrary.Data

    ''' <summary>Base de datos sobre un DbProviderFactory: crea conexiones y comandos y los ejecuta.</summary>
    Public MustInherit Class Database
        Private ReadOnly a_str_cadena As String
        Private ReadOnly a_obj_fabrica As DbProviderFactory

        Protected Sub New(ByVal p_str_cadena As String, ByVal p_obj_fabrica As DbProviderFactory)
            If p_obj_fabrica Is Nothing Then Throw New ArgumentNullException("p_obj_fabrica")
            a_str_cadena = p_str_cadena
            a_obj_fabrica = p_obj_fabrica
        End Sub

        Public ReadOnly Property ConnectionString As String
            Get
                Return a_str_cadena
            End Get
        End Property

        ''' <summary>Conexión nueva, sin abrir.</summary>
        Public Function CreateConnection() As DbConnection
            Dim l_obj_conexion As DbConnection = a_obj_fabrica.CreateConnection()
            l_obj_conexion.ConnectionString = a_str_cadena
            Return l_obj_conexion
        End Function

        Public Function GetSqlStringCommand(ByVal p_str_sql As String) As DbCommand
            Return f_obj_comando(p_str_sql, CommandType.Text)
        End Function

        Public Function GetStoredProcCommand(ByVal p_str_procedimiento As String) As DbCommand
            Return f_obj_comando(p_str_procedimiento, CommandType.StoredProcedure)
        End Function

        Public Sub AddInParameter(ByVal p_obj_comando As DbCommand, ByVal p_str_nombre As String, ByVal p_obj_tipo As DbType, ByVal p_obj_valor As Object)
            Dim l_obj_parametro As DbParameter = p_obj_comando.CreateParameter()
            l_obj_parametro.ParameterName = p_str_nombre
            l_obj_parametro.DbType = p_obj_tipo
            l_obj_parametro.Direction = ParameterDirection.Input
            l_obj_parametro.Value = If(p_obj_valor, DBNull.Value)
            p_obj_comando.Parameters.Add(l_obj_parametro)
        End Sub

        Public Function ExecuteDataSet(ByVal p_obj_comando As DbCommand) As DataSet
            Using l_obj_conexion As DbConnection = f_obj_abrir(p_obj_comando)
                Return f_dts_llenar(p_obj_comando)
            End Using
        End Function

        Public Function ExecuteDataSet(ByVal p_obj_comando As DbCommand, ByVal p_obj_transaccion As DbTransaction) As DataSet
            s_asignarTransaccion(p_obj_comando, p_obj_transaccion)
            Return f_dts_llenar(p_obj_comando)
        End Function

        Public Function ExecuteScalar(ByVal p_obj_comando As DbCommand) As Object
            Using l_obj_conexion As DbConnection = f_obj_abrir(p_obj_comando)
                Return p_obj_comando.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteScalar(ByVal p_obj_comando As DbCommand, ByVal p_obj_transaccion As DbTransaction) As Object
            s_asignarTransaccion(p_obj_comando, p_obj_transaccion)
            Return p_obj_comando.ExecuteScalar()
        End Function

        Public Function ExecuteNonQuery(ByVal p_obj_comando As DbCommand) As Integer
            Using l_obj_conexion As DbConnection = f_obj_abrir(p_obj_comando)
                Return p_obj_comando.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteNonQuery(ByVal p_obj_comando As DbCommand, ByVal p_obj_transaccion As DbTransaction) As Integer
            s_asignarTransaccion(p_obj_comando, p_obj_transaccion)
            Return p_obj_comando.ExecuteNonQuery()
        End Function

        ''' <summary>Ejecuta un texto SQL (o el nombre de un procedimiento) sin parámetros.</summary>
        Public Function ExecuteNonQuery(ByVal p_obj_tipo As CommandType, ByVal p_str_comando As String) As Integer
            Using l_obj_comando As DbCommand = f_obj_comando(p_str_comando, p_obj_tipo)
                Return ExecuteNonQuery(l_obj_comando)
            End Using
        End Function

        ''' <summary>Lector con su propia conexión, que se cierra al cerrar el lector.</summary>
        Public Function ExecuteReader(ByVal p_obj_comando As DbCommand) As IDataReader
            Dim l_obj_conexion As DbConnection = f_obj_abrir(p_obj_comando)
            Try
                Return p_obj_comando.ExecuteReader(CommandBehavior.CloseConnection)
            Catch
                l_obj_conexion.Dispose()
                Throw
            End Try
        End Function

        Public Function ExecuteReader(ByVal p_obj_comando As DbCommand, ByVal p_obj_transaccion As DbTransaction) As IDataReader
            s_asignarTransaccion(p_obj_comando, p_obj_transaccion)
            Return p_obj_comando.ExecuteReader()
        End Function

        Private Function f_obj_comando(ByVal p_str_texto As String, ByVal p_obj_tipo As CommandType) As DbCommand
            Dim l_obj_comando As DbCommand = a_obj_fabrica.CreateCommand()
            l_obj_comando.CommandText = p_str_texto
            l_obj_comando.CommandType = p_obj_tipo
            Return l_obj_comando
        End Function

        ' Abre una conexión nueva para el comando; quien llama la cierra.
        Private Function f_obj_abrir(ByVal p_obj_comando As DbCommand) As DbConnection
            Dim l_obj_conexion As DbConnection = CreateConnection()
            l_obj_conexion.Open()
            p_obj_comando.Connection = l_obj_conexion
            p_obj_comando.Transaction = Nothing
            Return l_obj_conexion
        End Function

        Private Shared Sub s_asignarTransaccion(ByVal p_obj_comando As DbCommand, ByVal p_obj_transaccion As DbTransaction)
            If p_obj_transaccion Is Nothing Then Throw New ArgumentNullException("p_obj_transaccion")
            p_obj_comando.Connection = p_obj_transaccion.Connection
            p_obj_comando.Transaction = p_obj_transaccion
        End Sub

        Private Function f_dts_llenar(ByVal p_obj_comando As DbCommand) As DataSet
            Dim l_dts As New DataSet
            Using l_obj_adaptador As DbDataAdapter = a_obj_fabrica.CreateDataAdapter()
                l_obj_adaptador.SelectCommand = p_obj_comando
                l_obj_adaptador.Fill(l_dts)
            End Using
            Return l_dts
        End Function
    End Class

    ''' <summary>Database para cualquier proveedor ADO.NET.</summary>
    Public Class GenericDatabase
        Inherits Database

        Public Sub New(ByVal p_str_cadena As String, ByVal p_obj_fabrica As DbProviderFactory)
            MyBase.New(p_str_cadena, p_obj_fabrica)
        End Sub
    End Class

    Public NotInheritable Class DatabaseFactory
        Private Sub New()
        End Sub

        ''' <summary>La base de datos de la cadena de conexión con ese nombre en web.config / app.config;
        ''' su providerName elige el DbProviderFactory (System.Data.SqlClient si no lo dice).</summary>
        Public Shared Function CreateDatabase(ByVal p_str_nombre As String) As Database
            Dim l_str_cadena As String = Nothing
            Dim l_str_proveedor As String = Nothing
            Dim l_obj_cadena As ConnectionStringSettings = ConfigurationManager.ConnectionStrings(p_str_nombre)
            If l_obj_cadena IsNot Nothing Then
                l_str_cadena = l_obj_cadena.ConnectionString
                l_str_proveedor = l_obj_cadena.ProviderName
            Else
                ' En Mono, fuera de un sitio, usar System.Web (HttpUtility...) cambia la configuración que lee
                ' ConfigurationManager; entonces se lee el archivo de configuración del dominio.
                Dim l_xel As XElement = f_xel_configuracion("connectionStrings", "add", "name", p_str_nombre)
                If l_xel Is Nothing Then
                    Throw New InvalidOperationException("No existe la cadena de conexión '" & p_str_nombre & "' en la configuración.")
                End If
                l_str_cadena = CStr(l_xel.Attribute("connectionString"))
                l_str_proveedor = CStr(l_xel.Attribute("providerName"))
            End If
            If String.IsNullOrEmpty(l_str_proveedor) Then l_str_proveedor = "System.Data.SqlClient"
            ' Every connection string gets a GenericDatabase here, whatever its provider.
            ' Enterprise Library by default maps System.Data.SqlClient to SqlDatabase and gives
            ' GenericDatabase only to providers with no mapping.
            Return New GenericDatabase(l_str_cadena, f_obj_fabrica(l_str_proveedor))
        End Function

        Private Shared Function f_obj_fabrica(ByVal p_str_proveedor As String) As DbProviderFactory
            Try
                Return DbProviderFactories.GetFactory(p_str_proveedor)
            Catch ex As Exception
                ' El mismo caso: el proveedor registrado en system.data del archivo de configuración del dominio.
                Dim l_xel As XElement = f_xel_configuracion("system.data/DbProviderFactories", "add", "invariant", p_str_proveedor)
                Dim l_obj_tipo As Type = If(l_xel Is Nothing, Nothing, Type.GetType(CStr(l_xel.Attribute("type")), False))
                Dim l_obj_campo As System.Reflection.FieldInfo = If(l_obj_tipo Is Nothing, Nothing, l_obj_tipo.GetField("Instance", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static))
                If l_obj_campo Is Nothing Then Throw
                Return DirectCast(l_obj_campo.GetValue(Nothing), DbProviderFactory)
            End Try
        End Function

        ' Elemento p_str_elemento con p_str_atributo = p_str_valor bajo la ruta dada del archivo de configuración del dominio.
        Private Shared Function f_xel_configuracion(ByVal p_str_ruta As String, ByVal p_str_elemento As String, ByVal p_str_atributo As String, ByVal p_str_valor As String) As XElement
            Dim l_str_archivo As String = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile
            If String.IsNullOrEmpty(l_str_archivo) OrElse Not IO.File.Exists(l_str_archivo) Then Return Nothing
            Dim l_xel As XElement = XDocument.Load(l_str_archivo).Root
            For Each l_str_parte As String In p_str_ruta.Split("/"c)
                If l_xel Is Nothing Then Return Nothing
                l_xel = l_xel.Element(l_str_parte)
            Next
            If l_xel Is Nothing Then Return Nothing
            Return l_xel.Elements(p_str_elemento).LastOrDefault(Function(x) String.Equals(CStr(x.Attribute(p_str_atributo)), p_str_valor, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

End Namespace
