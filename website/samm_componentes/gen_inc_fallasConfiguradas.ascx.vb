' Lists the faults configured for one family in a grid. On binding, it reads the fault rows whose
' id_familia is the given id, applies display names to the columns using the gen_familia settings,
' and then binds the grid.
Imports capadatos
Imports samm_logica
Imports website.samm_web
Imports System.Web.UI
Namespace samm_componentes
Partial Class controles_gen_inc_fallasConfiguradas
    Inherits Componente
#Region " metodos de enlace y seleccion "
    Public Overrides Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        MyBase.s_enlazar(p_int_idRegistro)

        Dim dtt_fallas As Data.DataTable = capadatos.samm_datos.equ_familia_falla.f_dttequ_familia_fallas("id_familia=" & p_int_idRegistro, "", "equ_falla_falla, equ_falla_falla_codigo, equ_falla_procedimiento", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_familia"), web.f_str_empresaActual, ""))

        web.f_colV_nombreColumnas(dtt_fallas.Columns, "gen_familia")

        grd_fallas.DataSource = dtt_fallas
        grd_fallas.DataBind()

    End Sub

#End Region

End Class
End Namespace
