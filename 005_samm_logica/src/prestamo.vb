    Public Class prestamo
        ''' <summary>Equipos (herramientas) del préstamo con su devolución.</summary>
        Public Function f_dttHerramientas(ByVal p_str_eid As String) As DataTable
            Return f_dtt_consultar("select pe.id, pe.id_equipo, e.equipo, e.equipo_serial, pe.fechadevolucion_ff from equ_prestamo_equipo pe left join equ_equipo e on e.id = pe.id_equipo" &
                                   " where pe.id_prestamo = @p and pe.active = 1 order by e.equipo", "@p", m_int_idPrestamo)
        End Function
        Public Shared Function f_str_prestar(p_obj_1 As capadatos.samm_datos.equ_prestamo, p_int_2 As Integer, p_int_3 As Integer, p_dtt_4 As DataTable, p_str_5 As String, p_str_6 As String, p_int_7 As Integer) As String
            Throw New NotImplementedException("f_str_prestar: no está implementada en esta versión de samm_logica.")
        End Function
        Private ReadOnly m_int_idPrestamo As Integer
        ''' <summary>Préstamo de herramientas (equ_prestamo) con el id dado.</summary>
        Public Sub New(ByVal p_int_idPrestamo As Integer)
            m_int_idPrestamo = p_int_idPrestamo
        End Sub
    End Class
