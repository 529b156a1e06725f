    Public Class FabricaVariable
        ''' <summary>Registro de variables (atributos medidos) de los equipos.</summary>
        Public Shared Function f_obj_obtenerVariable() As Object
            Return New VariableEquipo()
        End Function
    End Class
    ''' <summary>Variables (atributos medidos) de los equipos: equ_equipoAtributo con fecha, orden de trabajo y reporte técnico.</summary>
    Public Class VariableEquipo
        ''' <summary>
        ''' Registra las variables leídas a un equipo (servicio de mantenimiento): cada fila de la estructura (atributo por id o
        ''' código, equipoAtributo = valor) queda en equ_equipoAtributo con la fecha, la orden de trabajo y el reporte técnico;
        ''' una lectura de horómetro mayor que cero se registra también. El equipo se busca por id, serial o código. Devuelve ""
        ''' o los datos que no se pudieron registrar, separados por coma.
        ''' </summary>
        Public Function f_str_registrarVariable(ByVal p_dtt_variables As DataTable, ByVal p_str_fecha As String, ByVal p_str_equipo As String, ByVal p_str_ot As String, ByVal p_str_reporte As String, ByVal p_dbl_horometro As Double) As String
            Dim l_int_equipo As Integer = f_int_valor(f_obj_escalar("select id from equ_equipo where active = 1 and (equipo_serial = @e or equipo_codigo = @e or cast(id as char) = @e) order by id", "@e", If(p_str_equipo, "").Trim()))
            If l_int_equipo <= 0 Then Return "equipo " & p_str_equipo & ","
            Dim l_dat_fecha As Date = If(IsDate(p_str_fecha), CDate(p_str_fecha), Now)
            Dim l_lst As New List(Of String)
            If p_dtt_variables IsNot Nothing Then
                For Each l_drw As DataRow In p_dtt_variables.Rows
                    Dim l_str_atributo As String = f_str_valor(l_drw("atributo")).Trim()
                    Dim l_int_atributo As Integer = f_int_valor(f_obj_escalar("select id from cat_atributo where active = 1 and (atributo_codigo = @a or cast(id as char) = @a) order by id", "@a", l_str_atributo))
                    If l_int_atributo <= 0 Then l_lst.Add("atributo " & l_str_atributo) : Continue For
                    Dim l_str_valor As String = f_str_valor(l_drw("equipoAtributo"))
                    Dim l_int_opcion As Integer = f_int_valor(f_obj_escalar("select id from equ_opcionAtributo where active = 1 and id_atributo = @a and opcionAtributo = @v order by id", "@a", l_int_atributo, "@v", l_str_valor))
                    f_int_ejecutar("insert into equ_equipoAtributo (eid, active, fechaCreacion, fechaModificacion, id_equipo, id_atributo, equipoAtributo, id_opcionAtributo, fecha_ff, `id_documento.ot`, id_reporteTecnico)" &
                                   " select eid, 1, @ahora, @ahora, id, @a, @v, @o, @f, @ot, @r from equ_equipo where id = @e",
                                   "@ahora", Now, "@a", l_int_atributo, "@v", l_str_valor, "@o", l_int_opcion, "@f", l_dat_fecha, "@ot", f_int_valor(p_str_ot), "@r", f_int_valor(p_str_reporte), "@e", l_int_equipo)
                Next
            End If
            If p_dbl_horometro > 0 Then
                Dim l_str_error As String = Equipo.f_str_actualizarHorometro(l_int_equipo, 0, p_dbl_horometro.ToString(), l_dat_fecha, 0, CInt(enu_tipoTraza.ReporteTecnico), "", f_int_valor(p_str_ot), 0, 0)
                If l_str_error <> "" Then l_lst.Add("horometro " & p_dbl_horometro)
            End If
            Return If(l_lst.Count = 0, "", String.Join(",", l_lst) & ",")
        End Function
    End Class
