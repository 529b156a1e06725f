    ''' <summary>Tipos de funcionalidad (id de gui_tipoFuncionalidad): 3 formulario, 1 sección o pestaña.</summary>
    Public Class TipoFuncionalidad
        Public Const Formulario As Integer = enu_tipoFuncionalidad.Formulario
        Public Const Formularios As Integer = enu_tipoFuncionalidad.Formulario
        Public Const Vista As Integer = enu_tipoFuncionalidad.Formulario
        Public Const Pestaña As Integer = enu_tipoFuncionalidad.SECCION
        Public Const Secciones As Integer = enu_tipoFuncionalidad.SECCION
        Public Const Tabs As Integer = enu_tipoFuncionalidad.SECCION
    End Class
