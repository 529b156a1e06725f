Imports System.Web.UI.WebControls
Imports samcore
Namespace samm_componentes
''' <summary>
''' Atributos de un subtipo de documento (pestaña de subtipos, bti_listaAtributos): las filas activas de
''' doc_subtipoDocumento_atributo con el nombre del atributo, en su orden. Solo consulta.
''' </summary>
Partial Public Class controles_doc_pop_atributosSubtipoDocumento
    Inherits Componente
    ''' <summary>El parámetro es el id del subtipo elegido.</summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        For Each l_dcf_columna As DataControlField In grv_atributos.Columns
            If l_dcf_columna.HeaderText.Contains(",") Then
                l_dcf_columna.HeaderText = Aplicacion.f_str_textoRecurso(l_dcf_columna.HeaderText.Split(",")(0), l_dcf_columna.HeaderText.Split(",")(1))
            End If
        Next
        grv_atributos.EmptyDataText = Aplicacion.f_str_textoRecurso("res_mensajes", "grillaVacia")
        grv_atributos.DataSource = capadatos.samm_datos.EntidadBase.f_dtt_consultaParametros("select cat_atributo_atributo, orden from view_doc_subtipoDocumento_atributo " &
                                      "where active = 1 and id_subtipodocumento = @subtipo order by orden", "@subtipo", CInt(p_str))
        grv_atributos.DataBind()
    End Sub
End Class
End Namespace
