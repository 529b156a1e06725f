    ''' <summary>Tipo de programación de las actividades de un reporte técnico (id de ort_tipoProgramacion).</summary>
    Public Class peeEnumProgramacion
        Public Const reporteTecnico As Integer = enu_tipoProgramacion.Reporte
    End Class
