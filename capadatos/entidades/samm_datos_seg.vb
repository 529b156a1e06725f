' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common

Namespace samm_datos

    ''' <summary>Registro de la tabla seg_usuario.</summary>
    <Serializable>
    Partial Public Class seg_usuario
        Inherits EntidadBase

        Public Const str_tabla As String = "seg_usuario"
        Public Const str_vista As String = "view_seg_usuario"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargarConUnArgumento(p_int_usuario)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shared Function f_dttseg_usuarios(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_nombre As String
        Public Property a_int_id_perfil As Integer
        Public Property a_str_usuario As String
        Public Property a_str_email As String
        Public Property a_int_id_cargo As Integer
        Public Property a_bol_cambiarClave As Boolean
        Public Property a_int_id_grupo As Integer
        Public Property a_str_direccion As String
        Public Property a_str_telefono As String
        Public Property a_bol_accesoActivo As Boolean
        Public Property a_int_id_usuario As Integer
        Public Property a_int_id_zona As Integer
        Public Property a_bol_habilitado As Boolean
        Public Property a_bol_sexo As Boolean
        Public Property a_str_preferencias As Byte() = New Byte() {}
        Public Property a_str_clave As String
        Public Property a_str_profesion As String
        Public Property a_dbl_costoHora As Double
        Public Property a_dbl_porcentajeComision As Double
        Public Property a_str_usuario_codigo As String
        Public Property a_bol_aplicaRecargo As Boolean
        Public Property a_str_identificacion As String
        Public Property a_dat_fechaUltimoCambioClave_fh As Date
        <Auxiliar("seg_cargo_cargo")> Public Property a_str_cargo_aux As String
        <Auxiliar("seg_grupo_grupo")> Public Property a_str_grupo_aux As String
        <Auxiliar("seg_perfil_perfil")> Public Property a_str_perfil_aux As String
        <Auxiliar("gen_zona_zona")> Public Property a_str_zona_aux As String
        <Auxiliar("seg_usuario_usuario")> Public Property a_str_usuario_aux As String

    End Class

    ''' <summary>Registro de la tabla seg_cargo.</summary>
    <Serializable>
    Partial Public Class seg_cargo
        Inherits EntidadBase

        Public Const str_tabla As String = "seg_cargo"
        Public Const str_vista As String = "view_seg_cargo"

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

        Public Shared Function f_dttseg_cargos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_cargo As String
        Public Property a_bol_esTecnico As Boolean
        Public Property a_bol_esAdministrativo As Boolean
        Public Property a_bol_esComercial As Boolean
        Public Property a_bol_esCoordinador As Boolean
        Public Property a_dbl_valorHora As Double
        Public Property a_str_cargo_codigo As String

    End Class

    ''' <summary>Registro de la tabla seg_perfil.</summary>
    <Serializable>
    Partial Public Class seg_perfil
        Inherits EntidadBase

        Public Const str_tabla As String = "seg_perfil"
        Public Const str_vista As String = "view_seg_perfil"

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

        Public Shared Function f_dttseg_perfiles(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_perfil As String
        Public Property a_bol_mostrarBotones As Boolean
        Public Property a_bol_paraCliente As Boolean
        Public Property a_bol_paraProveedor As Boolean
        Public Property a_str_perfil_codigo As String
        Public Property a_str_descripcion As String

    End Class

    ''' <summary>Registro de la tabla seg_grupo.</summary>
    <Serializable>
    Partial Public Class seg_grupo
        Inherits EntidadBase

        Public Const str_tabla As String = "seg_grupo"
        Public Const str_vista As String = "view_seg_grupo"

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

        Public Shared Function f_dttseg_grupos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_grupo As String
        Public Property a_str_grupo_codigo As String
        Public Property a_bol_activo As Boolean

    End Class

    ''' <summary>Registro de la tabla seg_sesion.</summary>
    <Serializable>
    Partial Public Class seg_sesion
        Inherits EntidadBase

        Public Const str_tabla As String = "seg_sesion"
        Public Const str_vista As String = "view_seg_sesion"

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

        Public Shared Function f_dttseg_sesiones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_sesion As String
        Public Property a_str_sesion_codigo As String

    End Class

    ''' <summary>Registro de la tabla seg_registroPeticion.</summary>
    <Serializable>
    Partial Public Class seg_registroPeticion
        Inherits EntidadBase

        Public Const str_tabla As String = "seg_registroPeticion"
        Public Const str_vista As String = "view_seg_registroPeticion"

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

        Public Shared Function f_dttseg_registroPeticiones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_bol_esExitosa As Boolean
        Public Property a_str_mensajeRespuesta As String
        Public Property a_str_registroPeticion As String

    End Class

    ''' <summary>Registro de la tabla seg_perfil_subtipoDocumento.</summary>
    <Serializable>
    Partial Public Class seg_perfil_subtipoDocumento
        Inherits EntidadBase

        Public Const str_tabla As String = "seg_perfil_subtipoDocumento"
        Public Const str_vista As String = "view_seg_perfil_subtipoDocumento"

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

        Public Shared Function f_dttseg_perfil_subtipoDocumentos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_perfil As Integer
        Public Property a_int_id_subtipoDocumento As Integer

    End Class

    ''' <summary>Registro de la tabla seg_usuario_catalogo.equipo.</summary>
    <Serializable>
    Partial Public Class seg_usuario_catalogo_equipo
        Inherits EntidadBase

        Public Const str_tabla As String = "seg_usuario_catalogo.equipo"
        Public Const str_vista As String = "view_seg_usuario_catalogo_equipo"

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

        Public Shared Function f_dttseg_usuario_catalogo_equipos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

    ''' <summary>Registro de la tabla seg_perfil_funcionalidad.</summary>
    <Serializable>
    Partial Public Class seg_perfil_funcionalidad
        Inherits EntidadBase

        Public Const str_tabla As String = "seg_perfil_funcionalidad"
        Public Const str_vista As String = "view_seg_perfil_funcionalidad"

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

        Public Shared Function f_dttseg_perfil_funcionalidades(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


        ''' <summary>Deja una fila (id_perfil, id_funcionalidad) por cada id de la lista y quita las otras filas del mismo id_perfil.</summary>
        Public Function f_str_actualizarXperfil(p_intV_ids As Integer(), p_int_id As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("id_perfil", p_int_id, New String() {"id_funcionalidad"}, f_lst_filas(p_intV_ids), p_str_eid, p_str_uid)
        End Function

    End Class

    ''' <summary>Registro de la tabla seg_perfil_bloqueHome.</summary>
    <Serializable>
    Partial Public Class seg_perfil_bloqueHome
        Inherits EntidadBase

        Public Const str_tabla As String = "seg_perfil_bloqueHome"
        Public Const str_vista As String = "view_seg_perfil_bloqueHome"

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

        Public Shared Function f_dttseg_perfil_bloqueHomes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


        ''' <summary>Deja una fila (id_perfil, id_bloquehome) por cada id de la lista y quita las otras filas del mismo id_perfil.</summary>
        Public Function f_str_actualizarXperfil(p_intV_ids As Integer(), p_int_id As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("id_perfil", p_int_id, New String() {"id_bloquehome"}, f_lst_filas(p_intV_ids), p_str_eid, p_str_uid)
        End Function

    End Class

    ''' <summary>Registro de la tabla seg_cargo_envioCorreo.</summary>
    <Serializable>
    Partial Public Class seg_cargo_envioCorreo
        Inherits EntidadBase

        Public Const str_tabla As String = "seg_cargo_envioCorreo"
        Public Const str_vista As String = "view_seg_cargo_envioCorreo"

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

        Public Shared Function f_dttseg_cargo_envioCorreos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


        ''' <summary>Deja una fila (id_cargo, id_enviocorreo) por cada id de la lista y quita las otras filas del mismo id_cargo.</summary>
        Public Function f_str_actualizarXcargo(p_intV_ids As Integer(), p_int_id As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("id_cargo", p_int_id, New String() {"id_enviocorreo"}, f_lst_filas(p_intV_ids), p_str_eid, p_str_uid)
        End Function

    End Class

    ''' <summary>Registro de la tabla seg_perfil_tercero.</summary>
    <Serializable>
    Partial Public Class seg_perfil_tercero
        Inherits EntidadBase

        Public Const str_tabla As String = "seg_perfil_tercero"
        Public Const str_vista As String = "view_seg_perfil_tercero"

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

        Public Shared Function f_dttseg_perfil_terceros(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

    ''' <summary>Registro de la tabla seg_cargo_actividad.</summary>
    <Serializable>
    Partial Public Class seg_cargo_actividad
        Inherits EntidadBase

        Public Const str_tabla As String = "seg_cargo_actividad"
        Public Const str_vista As String = "view_seg_cargo_actividad"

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

        Public Shared Function f_dttseg_cargo_actividades(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

End Namespace
