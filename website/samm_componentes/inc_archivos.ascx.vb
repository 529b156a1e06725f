Imports samm_logica
Imports capadatos
Imports System.Data.SqlClient

Namespace samm_componentes
Public Class controles_cat_inc_archivos
    Inherits Componente

    Protected WithEvents arc_modelos As Global.website.samm_controles.controles_general_archivos

    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)
        a_int_idRegistro = p_id
        arc_modelos.a_int_id = p_id
        ' Links the attachments to catalog equipment records; set both values before DataBind.
        arc_modelos.a_str_tabla = "cat_catalogo_equipo"
        arc_modelos.DataBind()
        ' El control llenó su grilla al cargar, antes de tener la tabla y el id: se llena con ellos.
        arc_modelos.s_bindArchivos()
        arc_modelos.archivosDB()

    End Sub
End Class
End Namespace
