    ''' <summary>Tipos de funcionalidad (id de gui_tipoFuncionalidad): formulario y sus pestañas.</summary>
    Public Class TipoGuiFuncionalidad
        Public Const Formulario As Integer = enu_tipoFuncionalidad.Formulario
        Public Const Tabs As Integer = enu_tipoFuncionalidad.SECCION
    End Class
