Imports Xunit
Imports Xunit.Abstractions

<Assembly: TestCollectionOrderer("tests.OrdenColecciones", "tests")>

''' <summary>
''' Orden fijo de las clases de prueba (la misma base de datos las atraviesa todas, una tras otra): primero las que abren
''' cada pantalla del menú y de las tablas y las que crean documentos eligiendo en listas cortas, sobre la base nueva (una pantalla con un solo registro lo abre por su cuenta,
''' y las filas que otras pruebas insertan por SQL no traen todos sus campos); luego las demás, por nombre.
''' </summary>
Public Class OrdenColecciones
    Implements ITestCollectionOrderer

    Private Shared ReadOnly m_strV_primeras As String() = {"PruebasPantallas", "PruebasMaestros", "PruebasPestanas", "PruebasDocumentos"}

    Public Function OrderTestCollections(ByVal p_lst_colecciones As IEnumerable(Of ITestCollection)) As IEnumerable(Of ITestCollection) Implements ITestCollectionOrderer.OrderTestCollections
        Return p_lst_colecciones.OrderBy(Function(c) f_int_prioridad(c.DisplayName)).ThenBy(Function(c) c.DisplayName, StringComparer.Ordinal)
    End Function

    Private Shared Function f_int_prioridad(ByVal p_str_nombre As String) As Integer
        For l_int_i As Integer = 0 To m_strV_primeras.Length - 1
            If p_str_nombre.EndsWith("." & m_strV_primeras(l_int_i)) Then Return l_int_i
        Next
        Return m_strV_primeras.Length
    End Function
End Class
