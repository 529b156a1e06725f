    Public Class Tecnico
        ''' <summary>
        ''' El jefe es válido para el usuario: no es él mismo ni depende de él (subiendo por seg_usuario.id_usuario desde el jefe
        ''' no se llega al usuario). Sin jefe es válido.
        ''' </summary>
        Public Shared Function f_bol_jefeValido(ByVal p_int_idUsuario As Integer, ByVal p_int_idJefe As Integer) As Boolean
            If p_int_idJefe <= 0 Then Return True
            Dim l_lst As New HashSet(Of Integer)
            Dim l_int_actual As Integer = p_int_idJefe
            While l_int_actual > 0 AndAlso l_lst.Add(l_int_actual)
                If l_int_actual = p_int_idUsuario Then Return False
                l_int_actual = f_int_valor(f_obj_escalar("select id_usuario from seg_usuario where id = @id", "@id", l_int_actual))
            End While
            Return True
        End Function
    End Class
