Imports System.Web.UI.WebControls
Imports samm_logica

Namespace samm_componentes
Partial Public Class controles_equ_pop_registrarParametros
    Inherits Componente

#Region "Métodos Heredados"

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        'descomponer el valor en los dos enteros que siempre trae
        Dim l_int_id_tipoEquipo As Integer = 0
        Dim l_int_id_categoria As Integer = 0

        ' The parameter is either "tipo|categoria" or a bare tipo id, e.g. "7|3" gives tipo 7 and
        ' categoria 3, while "7" gives tipo 7 and categoria 0.
        If p_str.Contains("|") Then 'En caso de venir de un vínculo caliente
            l_int_id_tipoEquipo = p_str.Split("|"c)(0)
            l_int_id_categoria = p_str.Split("|"c)(1)
        Else 'Si llegó por un llamado ajax
            l_int_id_categoria = 0
            l_int_id_tipoEquipo = p_str
        End If

        ort_variables1.s_inicializar(-1, l_int_id_tipoEquipo, l_int_id_categoria)
    End Sub

#End Region

End Class
End Namespace
