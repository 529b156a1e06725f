' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common

Namespace samm_datos

    ''' <summary>Registro de la tabla gui_funcionalidad.</summary>
    <Serializable>
    Partial Public Class gui_funcionalidad
        Inherits EntidadBase

        Public Const str_tabla As String = "gui_funcionalidad"
        Public Const str_vista As String = "view_gui_funcionalidad"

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

        Public Shared Function f_dttgui_funcionalidades(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_funcionalidad As String
        Public Property a_bol_esMenu As Boolean
        Public Property a_int_id_funcionalidad As Integer
        Public Property a_int_id_tipoFuncionalidad As Integer
        Public Property a_int_orden As Integer
        Public Property a_str_funcionalidad_codigo As String
        Public Property a_str_nombreComando As String
        Public Property a_str_nombreControl As String
        Public Property a_str_url As String
        Public Property a_str_targetUrl As String
        Public Property a_str_toolTip As String
        Public Property a_str_urlFormulario As String
        Public Property a_str_urlImagen As String
        Public Property a_bol_esMvc As Boolean
        <Auxiliar("gui_funcionalidad_funcionalidad")> Public Property a_str_funcionalidad_aux As String
        <Auxiliar("gui_tipoFuncionalidad_tipoFuncionalidad")> Public Property a_str_tipoFuncionalidad_aux As String

    End Class

    ''' <summary>Registro de la tabla gui_detalleBloqueHome.</summary>
    <Serializable>
    Partial Public Class gui_detalleBloqueHome
        Inherits EntidadBase

        Public Const str_tabla As String = "gui_detalleBloqueHome"
        Public Const str_vista As String = "view_gui_detalleBloqueHome"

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

        Public Shared Function f_dttgui_detalleBloqueHomes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_estrategiaFecha As Integer
        Public Property a_int_tipoCampo As Integer
        Public Property a_int_id_bloqueHome As Integer
        Public Property a_str_detalleBloqueHome As String
        Public Property a_str_detalleBloqueHome_codigo As String
        Public Property a_int_itemsTab As Integer
        Public Property a_int_ordenResultados As Integer
        Public Property a_int_orden As Integer
        Public Property a_int_posicionTab As Integer
        Public Property a_int_tipoBloqueHome As Integer
        <Auxiliar("gui_bloqueHome_bloqueHome")> Public Property a_str_bloqueHome_aux As String

    End Class

    ''' <summary>Registro de la tabla gui_bloqueHome.</summary>
    <Serializable>
    Partial Public Class gui_bloqueHome
        Inherits EntidadBase

        Public Const str_tabla As String = "gui_bloqueHome"
        Public Const str_vista As String = "view_gui_bloqueHome"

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

        Public Shared Function f_dttgui_bloqueHomes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_nombreControl As String
        Public Property a_str_filtro As String
        Public Property a_bol_actualizacion As Boolean
        Public Property a_str_bloqueHome As String
        Public Property a_str_bloqueHome_codigo As String
        Public Property a_bol_esGenerico As Boolean
        Public Property a_int_orden As Integer
        Public Property a_str_colorModulo As String
        Public Property a_str_urlBusqueda As String
        Public Property a_str_urlNuevo As String

    End Class

    ''' <summary>Registro de la tabla gui_textoDefecto.</summary>
    <Serializable>
    Partial Public Class gui_textoDefecto
        Inherits EntidadBase

        Public Const str_tabla As String = "gui_textoDefecto"
        Public Const str_vista As String = "view_gui_textoDefecto"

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

        Public Shared Function f_dttgui_textoDefectos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_Texto As String
        Public Property a_str_textoDefecto As String
        Public Property a_str_textoDefecto_codigo As String
        Public Property a_int_id_campoTexto As Integer
        <Auxiliar("gui_campoTexto_campoTexto")> Public Property a_str_campoTexto_aux As String

    End Class

    ''' <summary>Registro de la tabla gui_campoTexto.</summary>
    <Serializable>
    Partial Public Class gui_campoTexto
        Inherits EntidadBase

        Public Const str_tabla As String = "gui_campoTexto"
        Public Const str_vista As String = "view_gui_campoTexto"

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

        Public Shared Function f_dttgui_campoTextos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_campoTexto As String
        Public Property a_str_campoTexto_codigo As String
        Public Property a_bol_esHTML As Boolean
        Public Property a_int_id_funcionalidad As Integer
        <Auxiliar("gui_funcionalidad_funcionalidad")> Public Property a_str_funcionalidad_aux As String

    End Class

    ''' <summary>Registro de la tabla gui_ayuda.</summary>
    <Serializable>
    Partial Public Class gui_ayuda
        Inherits EntidadBase

        Public Const str_tabla As String = "gui_ayuda"
        Public Const str_vista As String = "view_gui_ayuda"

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

        Public Shared Function f_dttgui_ayudas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_ayuda_codigo As String
        Public Property a_str_ayuda As String
        Public Property a_int_id_ayuda As Integer
        <Auxiliar("gui_ayuda_ayuda")> Public Property a_str_ayuda_aux As String

    End Class

    ''' <summary>Registro de la tabla gui_tipoFuncionalidad.</summary>
    <Serializable>
    Partial Public Class gui_tipoFuncionalidad
        Inherits EntidadBase

        Public Const str_tabla As String = "gui_tipoFuncionalidad"
        Public Const str_vista As String = "view_gui_tipoFuncionalidad"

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

        Public Shared Function f_dttgui_tipoFuncionalidades(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

End Namespace
