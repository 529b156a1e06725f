' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common

Namespace samm_datos

    ''' <summary>Registro de la tabla ter_tercero.</summary>
    <Serializable>
    Partial Public Class ter_tercero
        Inherits EntidadBase

        Public Const str_tabla As String = "ter_tercero"
        Public Const str_vista As String = "view_ter_tercero"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargarConUnArgumento(p_int_usuario, True)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shared Function f_dttter_terceros(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_tercero As String
        Public Property a_str_direccion As String
        Public Property a_int_id_estadoTercero As Integer
        Public Property a_str_telefono As String
        Public Property a_bol_esProveedor As Boolean
        Public Property a_str_contacto As String
        Public Property a_str_email As String
        Public Property a_bol_esCliente As Boolean
        Public Property a_str_fax As String
        Public Property a_int_id_zona As Integer
        Public Property a_str_tercero_nit As String
        Public Property a_str_tercero_nombreCorto As String
        Public Property a_bol_esFabricante As Boolean
        Public Property a_bol_esProspecto As Boolean
        Public Property a_bol_esEmpresaPropia As Boolean
        Public Property a_bol_esTransportador As Boolean
        Public Property a_int_id_formaPago As Integer
        Public Property a_str_tercero_codigo As String
        Public Property a_int_id_naturalezaTercero As Integer
        Public Property a_int_tiempoEntrega As Integer
        Public Property a_str_clasificacion As String
        Public Property a_str_notas As String
        Public Property a_str_representante As String
        Public Property a_str_website As String
        <Auxiliar("ter_estadoTercero_estadoTercero")> Public Property a_str_estadoTercero_aux As String
        <Auxiliar("doc_formaPago_formaPago")> Public Property a_str_formaPago_aux As String
        <Auxiliar("ter_naturalezaTercero_naturalezaTercero")> Public Property a_str_naturalezaTercero_aux As String
        <Auxiliar("gen_zona_zona")> Public Property a_str_zona_aux As String

    End Class

    ''' <summary>Registro de la tabla ter_sucursal.</summary>
    <Serializable>
    Partial Public Class ter_sucursal
        Inherits EntidadBase

        Public Const str_tabla As String = "ter_sucursal"
        Public Const str_vista As String = "view_ter_sucursal"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargarConUnArgumento(p_int_usuario, True)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shared Function f_dttter_sucursales(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_estadoTercero As Integer
        ' Sin código recursivo (sucursal sin él o ninguna elegida, id 0) es "": las búsquedas de documentos lo comparan con .Equals("").
        Public Property a_str_codigorecursiva As String = ""
        Public Property a_int_id_tercero As Integer
        Public Property a_str_Direccion As String
        Public Property a_str_telefono As String
        Public Property a_int_id_zona As Integer
        Public Property a_str_sucursal As String
        Public Property a_str_contacto As String
        Public Property a_str_Email As String
        Public Property a_str_Fax As String
        Public Property a_bol_paraSoporte As Boolean
        Public Property a_str_sucursal_codigo As String
        Public Property a_bol_paraAlquiler As Boolean
        Public Property a_int_id_usuario_tecnico As Integer
        Public Property a_bol_paraVenta As Boolean
        Public Property a_int_id_sucursal As Integer
        Public Property a_int_id_usuario_asesor As Integer
        <Auxiliar("ter_estadoTercero_estadoTercero")> Public Property a_str_estadoTercero_aux As String
        <Auxiliar("ter_tercero_tercero")> Public Property a_str_tercero_aux As String
        <Auxiliar("seg_usuario_asesor_usuario")> Public Property a_str_usuario_asesor_aux As String
        <Auxiliar("seg_usuario_tecnico_usuario")> Public Property a_str_usuario_tecnico_aux As String
        <Auxiliar("gen_zona_zona")> Public Property a_str_zona_aux As String
        <Auxiliar("ter_sucursal_sucursal")> Public Property a_str_sucursal_aux As String

    End Class

    ''' <summary>Registro de la tabla ter_contacto.</summary>
    <Serializable>
    Partial Public Class ter_contacto
        Inherits EntidadBase

        Public Const str_tabla As String = "ter_contacto"
        Public Const str_vista As String = "view_ter_contacto"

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

        Public Shared Function f_dttter_contactos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_telefono As String
        Public Property a_str_contacto As String
        Public Property a_str_Email As String
        Public Property a_str_Direccion As String
        Public Property a_str_cargo As String
        Public Property a_int_id_usuario As Integer
        Public Property a_int_id_tercero As Integer
        Public Property a_str_Fax As String
        Public Property a_bol_accesoActivo As Boolean
        Public Property a_int_id_cargoContacto As Integer
        Public Property a_str_contacto_codigo As String
        Public Property a_str_telefonoMovil As String
        <Auxiliar("ter_tercero_tercero")> Public Property a_str_tercero_aux As String
        <Auxiliar("seg_usuario_usuario")> Public Property a_str_usuario_aux As String

    End Class

    ''' <summary>Registro de la tabla ter_estadoTercero.</summary>
    <Serializable>
    Partial Public Class ter_estadoTercero
        Inherits EntidadBase

        Public Const str_tabla As String = "ter_estadoTercero"
        Public Const str_vista As String = "view_ter_estadoTercero"

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Sub New(p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargarConUnArgumento(p_int_usuario, True)
        End Sub

        Public Sub New(p_int_id As Integer, p_int_usuario As Integer)
            MyBase.New(p_int_usuario)
            s_cargar(p_int_id)
        End Sub

        Public Shared Function f_dttter_estadoTerceros(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_estadoTercero As String
        Public Property a_str_estadoTercero_codigo As String
        Public Property a_bol_activo As Boolean

    End Class

    ''' <summary>Registro de la tabla ter_sector.</summary>
    <Serializable>
    Partial Public Class ter_sector
        Inherits EntidadBase

        Public Const str_tabla As String = "ter_sector"
        Public Const str_vista As String = "view_ter_sector"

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

        Public Shared Function f_dttter_sectores(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_sector As String
        Public Property a_str_sector_codigo As String

    End Class

    ''' <summary>Registro de la tabla ter_naturalezaTercero.</summary>
    <Serializable>
    Partial Public Class ter_naturalezaTercero
        Inherits EntidadBase

        Public Const str_tabla As String = "ter_naturalezaTercero"
        Public Const str_vista As String = "view_ter_naturalezaTercero"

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

        Public Shared Function f_dttter_naturalezaTerceros(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_naturalezaTercero As String
        Public Property a_str_naturalezaTercero_codigo As String

    End Class

    ''' <summary>Registro de la tabla ter_cargoContacto.</summary>
    <Serializable>
    Partial Public Class ter_cargoContacto
        Inherits EntidadBase

        Public Const str_tabla As String = "ter_cargoContacto"
        Public Const str_vista As String = "view_ter_cargoContacto"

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

        Public Shared Function f_dttter_cargoContactos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_cargoContacto As String
        Public Property a_str_cargoContacto_codigo As String

    End Class

    ''' <summary>Registro de la tabla ter_contacto_sucursal.</summary>
    <Serializable>
    Partial Public Class ter_contacto_sucursal
        Inherits EntidadBase

        Public Const str_tabla As String = "ter_contacto_sucursal"
        Public Const str_vista As String = "view_ter_contacto_sucursal"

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

        Public Shared Function f_dttter_contacto_sucursales(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_contacto As Integer
        Public Property a_int_id_sucursal As Integer

        ''' <summary>Deja una fila (id_contacto, id_sucursal) por cada id de la lista y quita las otras filas del mismo id_contacto.</summary>
        Public Function f_str_actualizarXcontacto(p_intV_ids As Integer(), p_int_id As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("id_contacto", p_int_id, New String() {"id_sucursal"}, f_lst_filas(p_intV_ids), p_str_eid, p_str_uid)
        End Function

    End Class

    ''' <summary>Registro de la tabla ter_contacto_equipo.</summary>
    <Serializable>
    Partial Public Class ter_contacto_equipo
        Inherits EntidadBase

        Public Const str_tabla As String = "ter_contacto_equipo"
        Public Const str_vista As String = "view_ter_contacto_equipo"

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

        Public Shared Function f_dttter_contacto_equipos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_contacto As Integer
        Public Property a_int_id_equipo As Integer
        Public Property a_int_id_usuario As Integer

    End Class

    ''' <summary>Registro de la tabla ter_tercero_listaprecio.</summary>
    <Serializable>
    Partial Public Class ter_tercero_listaprecio
        Inherits EntidadBase

        Public Const str_tabla As String = "ter_tercero_listaprecio"
        Public Const str_vista As String = "view_ter_tercero_listaprecio"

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

        Public Shared Function f_dttter_tercero_listaprecios(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_listaprecio As Integer
        Public Property a_int_id_tercero As Integer

    End Class

    ''' <summary>Registro de la tabla ter_tercero_sector.</summary>
    <Serializable>
    Partial Public Class ter_tercero_sector
        Inherits EntidadBase

        Public Const str_tabla As String = "ter_tercero_sector"
        Public Const str_vista As String = "view_ter_tercero_sector"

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

        Public Shared Function f_dttter_tercero_sectores(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


        ''' <summary>Deja una fila (id_tercero, id_sector) por cada id de la lista y quita las otras filas del mismo id_tercero.</summary>
        Public Function f_str_actualizarXtercero(p_intV_ids As Integer(), p_int_id As Integer, p_str_eid As String, p_str_uid As String) As String
            Return f_str_reemplazarRelacion("id_tercero", p_int_id, New String() {"id_sector"}, f_lst_filas(p_intV_ids), p_str_eid, p_str_uid)
        End Function

    End Class

    ''' <summary>Registro de la tabla ter_sucursal_listaprecio.</summary>
    <Serializable>
    Partial Public Class ter_sucursal_listaprecio
        Inherits EntidadBase

        Public Const str_tabla As String = "ter_sucursal_listaprecio"
        Public Const str_vista As String = "view_ter_sucursal_listaprecio"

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

        Public Shared Function f_dttter_sucursal_listaprecios(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

    ''' <summary>Registro de la tabla ter_sucursal_usuario.</summary>
    <Serializable>
    Partial Public Class ter_sucursal_usuario
        Inherits EntidadBase

        Public Const str_tabla As String = "ter_sucursal_usuario"
        Public Const str_vista As String = "view_ter_sucursal_usuario"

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

        Public Shared Function f_dttter_sucursal_usuarios(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

    ''' <summary>Registro de la tabla ter_tercero_usuario.</summary>
    <Serializable>
    Partial Public Class ter_tercero_usuario
        Inherits EntidadBase

        Public Const str_tabla As String = "ter_tercero_usuario"
        Public Const str_vista As String = "view_ter_tercero_usuario"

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

        Public Shared Function f_dttter_tercero_usuarios(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

End Namespace
