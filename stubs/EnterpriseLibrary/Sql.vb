' Sustituto (stand-in) de Microsoft Enterprise Library: el espacio de nombres Data.Sql solo existe porque
' algunos archivos del sitio lo importan; nada de él se usa.
Namespace Global.Microsoft.Practices.EnterpriseLibrary.Data.Sql
    Friend Module modSql
    End Module
End Namespace
