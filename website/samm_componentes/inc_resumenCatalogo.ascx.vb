' Shows a per-family summary of the catalog for the selected record in a grid. The company filter
' is applied only when gen_familia is a multi-company table. Before binding, column names are
' handled by f_colV_nombreColumnas for gen_familia.
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web.web

Namespace samm_componentes
Public Class controles_gen_inc_resumenCatalogo
    Inherits Componente

    Public Overrides Sub s_enlazar(p_int_idRegistroSeleccionado As Integer)
        MyBase.s_enlazar(p_int_idRegistroSeleccionado)
        ' An empty string is passed for single-company family tables.
        Dim dt As DataTable = cat_catalogo.f_dtt_resumenCatalogoXFamilia(p_int_idRegistroSeleccionado,
                                                            IIf(Aplicacion.f_bol_tablaMultiempresa("gen_familia"), f_str_empresaActual(), ""))
        f_colV_nombreColumnas(dt.Columns, "gen_familia")
        Me.GridView1.DataSource = dt
        Me.GridView1.DataBind()
    End Sub

End Class
End Namespace
