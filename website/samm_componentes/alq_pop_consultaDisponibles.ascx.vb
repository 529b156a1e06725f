Imports System.Web.UI.WebControls
Imports samcore
Namespace samm_componentes
''' <summary>
''' Equipos disponibles (ítems del documento, bti_disponibles): las unidades de los modelos de las líneas del documento
''' que se pueden alquilar, con su serial, modelo y sucursal. Solo consulta.
''' </summary>
Partial Public Class controles_alq_pop_consultaDisponibles
    Inherits Componente
    ''' <summary>
    ''' El parámetro es el id del documento. Una unidad no está disponible si la reserva o el despacho de un alquiler la
    ''' rechazarían: reservada, despachada o alquilada en otro alquiler, o devuelta con devolución posterior a hoy.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        Dim l_int_documento As Integer = CInt(p_str)
        Dim l_dtt_equipos As DataTable = capadatos.samm_datos.EntidadBase.f_dtt_consultaParametros("select id, equipo_serial, cat_catalogo_equipo_catalogo, ter_sucursal_sucursal from view_equ_equipo where active = 1 " &
                                           "and `id_catalogo.equipo` in (select id_catalogo from doc_itemDocumento where active = 1 and id_documento = @documento) order by cat_catalogo_equipo_catalogo, equipo_serial", "@documento", l_int_documento)
        For Each l_dtr_equipo As DataRow In l_dtt_equipos.Select()
            If FabricaConfiguracion.f_obj_obtenerconfiguracion.f_dtt_equiposEnReservas(l_dtr_equipo("id"), l_int_documento).Rows.Count > 0 _
                OrElse FabricaDespacho.f_obj_despacho.f_dtt_equipoAlquiladoOtroAlquiler(l_dtr_equipo("id"), l_int_documento, Now.Date).Rows.Count > 0 Then
                l_dtr_equipo.Delete()
            End If
        Next
        l_dtt_equipos.AcceptChanges()
        For Each l_dcf_columna As DataControlField In grv_disponibles.Columns
            If l_dcf_columna.HeaderText.Contains(",") Then
                l_dcf_columna.HeaderText = Aplicacion.f_str_textoRecurso(l_dcf_columna.HeaderText.Split(",")(0), l_dcf_columna.HeaderText.Split(",")(1))
            End If
        Next
        grv_disponibles.EmptyDataText = Aplicacion.f_str_textoRecurso("res_mensajes", "grillaVacia")
        grv_disponibles.DataSource = l_dtt_equipos
        grv_disponibles.DataBind()
    End Sub
End Class
End Namespace
