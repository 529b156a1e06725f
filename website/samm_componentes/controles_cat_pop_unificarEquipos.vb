' Forwards a numeric parameter to the embedded controles_general_unificar control, setting it as
' a_int_idOrigen and rebinding.
Namespace samm_componentes
Public Class controles_cat_pop_unificarEquipos
	Inherits Componente
	Protected WithEvents uni_unificar As website.samm_controles.controles_general_unificar

#Region "SOBRECARGA"

	Public Overrides Sub s_establecerParametro(ByVal p_str As String)
		MyBase.s_establecerParametro(p_str)
		' Integer.Parse throws on empty or non-numeric text, so s_enlazar is then not reached.
		uni_unificar.a_int_idOrigen = Integer.Parse(p_str)
		uni_unificar.s_enlazar()
	End Sub
#End Region
End Class
End Namespace
