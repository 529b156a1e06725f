    Public Class FabricaGeolocalizacion
        ''' <summary>Registro de ubicaciones geográficas (geo_ubicacion) de la empresa dada.</summary>
        Public Shared Function f_str_obtenerGeolocalizacion(ByVal p_str_eid As String, ByVal p_int_usuario As Integer) As Object
            Return New UbicacionGeografica(p_str_eid, p_int_usuario)
        End Function
    End Class
    ''' <summary>Ubicaciones geográficas registradas para los registros (geo_ubicacion).</summary>
    Public Class UbicacionGeografica
        Private ReadOnly m_str_eid As String
        Private ReadOnly m_int_usuario As Integer
        Public Sub New(ByVal p_str_eid As String, ByVal p_int_usuario As Integer)
            m_str_eid = p_str_eid
            m_int_usuario = p_int_usuario
        End Sub
        ''' <summary>
        ''' Registra la ubicación (latitud, longitud) del registro de la tabla en la fecha: ubicacion = tabla, ubicacion_codigo =
        ''' id, georreferencia = "latitud,longitud". Devuelve "" o el error (coordenadas no numéricas).
        ''' </summary>
        Public Function f_str_registrarUbicacion(ByVal p_str_latitud As String, ByVal p_str_longitud As String, ByVal p_str_tabla As String, ByVal p_int_id As Integer, ByVal p_dat_fecha As Date, ByVal p_obj_6 As Object) As String
            If Not Miscelanea.EsNumero(p_str_latitud) OrElse Not Miscelanea.EsNumero(p_str_longitud) Then Return "coordenadasInvalidas"
            Dim l_dbl_latitud As Double = CDbl(p_str_latitud), l_dbl_longitud As Double = CDbl(p_str_longitud)
            Try
                f_int_ejecutar("insert into geo_ubicacion (eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico, ubicacion, ubicacion_codigo, latitud, longitud, georreferencia, id_usuario, fecha_fh)" &
                               " values (@eid, 1, @ahora, @ahora, @u, @u, @t, @id, @lat, @lon, @geo, @u, @f)",
                               "@eid", m_str_eid, "@ahora", Now, "@u", m_int_usuario, "@t", If(p_str_tabla, ""), "@id", p_int_id.ToString(), "@lat", l_dbl_latitud, "@lon", l_dbl_longitud,
                               "@geo", l_dbl_latitud.ToString(Globalization.CultureInfo.InvariantCulture) & "," & l_dbl_longitud.ToString(Globalization.CultureInfo.InvariantCulture),
                               "@f", If(p_dat_fecha.Year <= 1900, Now, p_dat_fecha))
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
    End Class
