' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common

Namespace samm_datos

    ''' <summary>Registro de la tabla rep_indicador.</summary>
    <Serializable>
    Partial Public Class rep_indicador
        Inherits EntidadBase

        Public Const str_tabla As String = "rep_indicador"
        Public Const str_vista As String = "view_rep_indicador"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shared Function f_dttrep_indicadores(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_titulo As String
        Public Property a_str_cabecera As String
        Public Property a_str_descripcion As String
        Public Property a_str_indicador As String
        Public Property a_str_indicador_codigo As String
        Public Property a_int_id_reporte As Integer
        Public Property a_str_seccion1 As String
        Public Property a_str_seccion2 As String
        Public Property a_str_seccion3 As String
        Public Property a_str_seccion4 As String
        Public Property a_str_seccion5 As String
        Public Property a_str_seccion6 As String
        Public Property a_str_seccion7 As String
        Public Property a_str_seccion8 As String
        <Auxiliar("rep_reporte_reporte")> Public Property a_str_reporte_aux As String

    End Class

    ''' <summary>Registro de la tabla rep_campoReporte.</summary>
    <Serializable>
    Partial Public Class rep_campoReporte
        Inherits EntidadBase

        Public Const str_tabla As String = "rep_campoReporte"
        Public Const str_vista As String = "view_rep_campoReporte"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shared Function f_dttrep_campoReportes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_campoReporte As String
        Public Property a_str_tabla As String
        Public Property a_int_id_tipoCampoReporte As Integer
        Public Property a_str_campoReporte_codigo As String
        Public Property a_bol_esParametro As Boolean
        Public Property a_bol_esSerie As Boolean
        Public Property a_str_valorDefecto As String
        Public Property a_int_id_reporte As Integer
        <Auxiliar("rep_reporte_reporte")> Public Property a_str_reporte_aux As String
        <Auxiliar("rep_tipoCampoReporte_tipoCampoReporte")> Public Property a_str_tipoCampoReporte_aux As String

    End Class

    ''' <summary>Registro de la tabla rep_reporte.</summary>
    <Serializable>
    Partial Public Class rep_reporte
        Inherits EntidadBase

        Public Const str_tabla As String = "rep_reporte"
        Public Const str_vista As String = "view_rep_reporte"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shared Function f_dttrep_reportes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_reporte_codigo As String
        Public Property a_str_reporte As String
        Public Property a_bol_esFormato As Boolean
        Public Property a_bol_basica As Boolean
        Public Property a_bol_tieneGraficos As Boolean
        Public Property a_int_id_funcionalidad As Integer
        Public Property a_int_orden As Integer
        <Auxiliar("gui_funcionalidad_funcionalidad")> Public Property a_str_funcionalidad_aux As String

    End Class

    ''' <summary>Registro de la tabla rep_opcionReporte.</summary>
    <Serializable>
    Partial Public Class rep_opcionReporte
        Inherits EntidadBase

        Public Const str_tabla As String = "rep_opcionReporte"
        Public Const str_vista As String = "view_rep_opcionReporte"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shared Function f_dttrep_opcionReportes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_opcionReporte As String
        Public Property a_str_opcionReporte_codigo As String
        Public Property a_bol_defecto As Boolean
        Public Property a_int_id_reporte As Integer

    End Class

    ''' <summary>Registro de la tabla rep_categoria.</summary>
    <Serializable>
    Partial Public Class rep_categoria
        Inherits EntidadBase

        Public Const str_tabla As String = "rep_categoria"
        Public Const str_vista As String = "view_rep_categoria"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shared Function f_dttrep_categorias(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_categoria As String
        Public Property a_str_categoria_codigo As String
        Public Property a_int_id_categoria As Integer
        <Auxiliar("rep_categoria_categoria")> Public Property a_str_categoria_aux As String

    End Class

    ''' <summary>Registro de la tabla rep_origenDato.</summary>
    <Serializable>
    Partial Public Class rep_origenDato
        Inherits EntidadBase

        Public Const str_tabla As String = "rep_origenDato"
        Public Const str_vista As String = "view_rep_origenDato"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shared Function f_dttrep_origenDatos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_origenDato As String
        Public Property a_int_duracion As Integer
        Public Property a_str_origenDato_codigo As String
        Public Property a_int_id_reporte As Integer

    End Class

    ''' <summary>Registro de la tabla rep_reporte_categoria.</summary>
    <Serializable>
    Partial Public Class rep_reporte_categoria
        Inherits EntidadBase

        Public Const str_tabla As String = "rep_reporte_categoria"
        Public Const str_vista As String = "view_rep_reporte_categoria"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shared Function f_dttrep_reporte_categorias(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_categoria As Integer
        Public Property a_str_reporte_categoria As String
        Public Property a_int_id_reporte As Integer

    End Class

    ''' <summary>Registro de la tabla rep_tipoCampoReporte.</summary>
    <Serializable>
    Partial Public Class rep_tipoCampoReporte
        Inherits EntidadBase

        Public Const str_tabla As String = "rep_tipoCampoReporte"
        Public Const str_vista As String = "view_rep_tipoCampoReporte"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shared Function f_dttrep_tipoCampoReportes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

End Namespace
