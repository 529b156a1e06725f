    ''' <summary>Tipos de programación que ocupan el horario de un técnico (id de ort_tipoProgramacion).</summary>
    Public Class ausEstados
        Public Const enProgramacion As Integer = enu_tipoProgramacion.programado
        Public Const programadoAusencia As Integer = enu_tipoProgramacion.no_disponible
    End Class
