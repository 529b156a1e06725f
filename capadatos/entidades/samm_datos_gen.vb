' Generado desde la lista de tablas y columnas del esquema; no editar a mano.
Imports System.Data.Common

Namespace samm_datos

    ''' <summary>Registro de la tabla gen_envioCorreo.</summary>
    <Serializable>
    Partial Public Class gen_envioCorreo
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_envioCorreo"
        Public Const str_vista As String = "view_gen_envioCorreo"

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

        Public Shared Function f_dttgen_envioCorreos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_envioCorreo_codigo As String
        Public Property a_str_envioCorreo As String
        Public Property a_int_adjuntarArchivo As Integer
        Public Property a_int_cantidadMensajes As Integer
        Public Property a_int_cantidadReintento As Integer
        Public Property a_int_estrategia As Integer
        Public Property a_int_id_estadoTipoDocumento As Integer
        Public Property a_int_id_remitenteCorreo As Integer
        Public Property a_int_id_reporte As Integer
        Public Property a_int_id_subtipoDocumento As Integer
        Public Property a_int_tiempo_por_mensajes As Integer
        Public Property a_str_correoAdicional As String
        Public Property a_str_plantillaAdjunto As String
        Public Property a_str_tabla As String
        <Auxiliar("doc_estadoTipoDocumento_estadoTipoDocumento")> Public Property a_str_estadoTipoDocumento_aux As String
        <Auxiliar("rep_reporte_reporte")> Public Property a_str_reporte_aux As String
        <Auxiliar("doc_subtipoDocumento_subtipoDocumento")> Public Property a_str_subtipoDocumento_aux As String

    End Class

    ''' <summary>Registro de la tabla gen_zona.</summary>
    <Serializable>
    Partial Public Class gen_zona
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_zona"
        Public Const str_vista As String = "view_gen_zona"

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

        Public Shared Function f_dttgen_zonas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_zona_codigo As String
        Public Property a_str_zona As String
        Public Property a_int_id_zona As Integer
        Public Property a_str_codigoExterno As String
        Public Property a_dbl_tiempoDesplazamiento As Double
        Public Property a_int_nivel As Integer
        <Auxiliar("gen_zona_zona")> Public Property a_str_zona_aux As String

    End Class

    ''' <summary>Registro de la tabla gen_archivo.</summary>
    <Serializable>
    Partial Public Class gen_archivo
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_archivo"
        Public Const str_vista As String = "view_gen_archivo"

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

        Public Shared Function f_dttgen_archivos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_archivo As String
        Public Property a_str_archivoBinario As Byte()
        Public Property a_str_tabla As String
        Public Property a_int_idObjeto As Integer
        Public Property a_bol_esPrincipal As Boolean
        Public Property a_str_archivo_codigo As String
        Public Property a_str_descripcion As String
        Public Property a_int_id_tipoArchivo As Integer
        Public Property a_str_link As String

    End Class

    ''' <summary>Registro de la tabla gen_presupuestoEmpresa.</summary>
    <Serializable>
    Partial Public Class gen_presupuestoEmpresa
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_presupuestoEmpresa"
        Public Const str_vista As String = "view_gen_presupuestoEmpresa"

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

        Public Shared Function f_dttgen_presupuestoEmpresas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dat_fechaFin_ff As Date
        Public Property a_dat_fechaInicio_ff As Date
        Public Property a_dbl_Valor As Double
        Public Property a_int_id_empresa As Integer
        Public Property a_str_presupuestoEmpresa As String
        Public Property a_str_presupuestoEmpresa_codigo As String
        <Auxiliar("gen_empresa_empresa")> Public Property a_str_empresa_aux As String

    End Class

    ''' <summary>Registro de la tabla gen_accesosSamm.</summary>
    <Serializable>
    Partial Public Class gen_accesosSamm
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_accesosSamm"
        Public Const str_vista As String = "view_gen_accesosSamm"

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

        Public Shared Function f_dttgen_accesosSammes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_accesosSamm As String
        Public Property a_str_accesosSamm_codigo As String
        Public Property a_bol_edita As Boolean
        Public Property a_bol_esHijo As Boolean
        Public Property a_bol_esSalida As Boolean
        Public Property a_str_direccionIP As String

    End Class

    ''' <summary>Registro de la tabla gen_bodega.</summary>
    <Serializable>
    Partial Public Class gen_bodega
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_bodega"
        Public Const str_vista As String = "view_gen_bodega"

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

        Public Shared Function f_dttgen_bodegas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_bol_usaLocalizacion As Boolean
        Public Property a_str_bodega As String
        Public Property a_bol_salidasEnRojo As Boolean
        Public Property a_str_bodega_codigo As String
        Public Property a_int_id_sucursal As Integer

    End Class

    ''' <summary>Registro de la tabla gen_tipoServicio.</summary>
    <Serializable>
    Partial Public Class gen_tipoServicio
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_tipoServicio"
        Public Const str_vista As String = "view_gen_tipoServicio"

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

        Public Shared Function f_dttgen_tipoServicios(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_diasGarantia As Integer
        Public Property a_bol_tieneGarantia As Boolean
        Public Property a_str_tipoServicio As String
        Public Property a_str_tipoServicio_codigo As String

    End Class

    ''' <summary>Registro de la tabla gen_remitenteCorreo.</summary>
    <Serializable>
    Partial Public Class gen_remitenteCorreo
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_remitenteCorreo"
        Public Const str_vista As String = "view_gen_remitenteCorreo"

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

        Public Shared Function f_dttgen_remitenteCorreos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_bol_certificado As Boolean
        Public Property a_bol_esGSuite As Boolean
        Public Property a_str_archivoCertificado As String
        Public Property a_str_credenciales As String
        Public Property a_str_cuentaCertificado As String
        Public Property a_str_puerto As String
        Public Property a_str_remitenteCorreo As String
        Public Property a_str_servidor As String

    End Class

    ''' <summary>Registro de la tabla gen_familia.</summary>
    <Serializable>
    Partial Public Class gen_familia
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_familia"
        Public Const str_vista As String = "view_gen_familia"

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

        Public Shared Function f_dttgen_familias(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_familia_codigo As String
        Public Property a_str_familia As String
        Public Property a_int_id_familia As Integer
        <Auxiliar("gen_familia_familia")> Public Property a_str_familia_aux As String

    End Class

    ''' <summary>Registro de la tabla gen_moneda.</summary>
    <Serializable>
    Partial Public Class gen_moneda
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_moneda"
        Public Const str_vista As String = "view_gen_moneda"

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

        Public Shared Function f_dttgen_monedas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_abreviatura As String
        Public Property a_dbl_cambio As Double
        Public Property a_str_moneda As String
        Public Property a_str_moneda_codigo As String

    End Class

    ''' <summary>Registro de la tabla gen_impuesto.</summary>
    <Serializable>
    Partial Public Class gen_impuesto
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_impuesto"
        Public Const str_vista As String = "view_gen_impuesto"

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

        Public Shared Function f_dttgen_impuestos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_dbl_valor As Double
        Public Property a_str_impuesto As String
        Public Property a_str_impuesto_codigo As String

    End Class

    ''' <summary>Registro de la tabla gen_empresa.</summary>
    <Serializable>
    Partial Public Class gen_empresa
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_empresa"
        Public Const str_vista As String = "view_gen_empresa"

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

        Public Shared Function f_dttgen_empresas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_codigo As String
        Public Property a_int_id_empresa As Integer
        Public Property a_str_empresa As String

    End Class

    ''' <summary>Registro de la tabla gen_firma.</summary>
    <Serializable>
    Partial Public Class gen_firma
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_firma"
        Public Const str_vista As String = "view_gen_firma"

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

        Public Shared Function f_dttgen_firmas(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_firma As String
        Public Property a_str_archivobinario As Byte()
        Public Property a_str_firma_codigo As String
        Public Property a_dat_fecha_fh As Date
        Public Property a_int_idobjeto As Integer
        Public Property a_str_tabla As String

    End Class

    ''' <summary>Registro de la tabla gen_unidad.</summary>
    <Serializable>
    Partial Public Class gen_unidad
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_unidad"
        Public Const str_vista As String = "view_gen_unidad"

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

        Public Shared Function f_dttgen_unidades(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_unidad As String
        Public Property a_str_unidad_codigo As String

    End Class

    ''' <summary>Registro de la tabla gen_tipoArchivo.</summary>
    <Serializable>
    Partial Public Class gen_tipoArchivo
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_tipoArchivo"
        Public Const str_vista As String = "view_gen_tipoArchivo"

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

        Public Shared Function f_dttgen_tipoArchivos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_tipoArchivo As String
        Public Property a_str_tipoArchivo_codigo As String

    End Class

    ''' <summary>Registro de la tabla gen_diaFestivo.</summary>
    <Serializable>
    Partial Public Class gen_diaFestivo
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_diaFestivo"
        Public Const str_vista As String = "view_gen_diaFestivo"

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

        Public Shared Function f_dttgen_diaFestivos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_diaFestivo As String
        Public Property a_dat_fecha_ff As Date
        Public Property a_str_diaFestivo_codigo As String

    End Class

    ''' <summary>Registro de la tabla gen_localizacion.</summary>
    <Serializable>
    Partial Public Class gen_localizacion
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_localizacion"
        Public Const str_vista As String = "view_gen_localizacion"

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

        Public Shared Function f_dttgen_localizaciones(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_str_localizacion As String
        Public Property a_int_existenciaMaxima As Integer
        Public Property a_int_id_catalogo_bodega As Integer
        Public Property a_int_existencia As Integer

    End Class

    ''' <summary>Registro de la tabla gen_localizacion_itemDocumento.</summary>
    <Serializable>
    Partial Public Class gen_localizacion_itemDocumento
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_localizacion_itemDocumento"
        Public Const str_vista As String = "view_gen_localizacion_itemDocumento"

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

        Public Shared Function f_dttgen_localizacion_itemDocumentos(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_cantidad As Integer
        Public Property a_int_id_itemDocumento As Integer
        Public Property a_int_id_localizacion As Integer

        Public Shared Function f_strActivarXID(p_obj_id As Object, p_obj_activo As Object, p_int_usuario As Integer, Optional p_trx As DbTransaction = Nothing) As String
            Return f_str_activarTablaXID(str_tabla, p_obj_id, p_obj_activo, p_int_usuario, p_trx)
        End Function

    End Class

    ''' <summary>Registro de la tabla gen_bodega_usuario.</summary>
    <Serializable>
    Partial Public Class gen_bodega_usuario
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_bodega_usuario"
        Public Const str_vista As String = "view_gen_bodega_usuario"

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

        Public Shared Function f_dttgen_bodega_usuarios(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_bol_sugerir As Boolean
        Public Property a_int_id_bodega As Integer
        Public Property a_int_id_usuario As Integer

    End Class

    ''' <summary>Registro de la tabla gen_config.</summary>
    <Serializable>
    Partial Public Class gen_config
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_config"
        Public Const str_vista As String = "view_gen_config"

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

        ''' <summary>
        ''' Filas de gen_config de la empresa. Un parámetro pedido por nombre (config) que la empresa no tiene se lee como en
        ''' Aplicacion.f_str_parametroGeneral: el de su empresa padre, subiendo por el árbol, y si ninguna lo tiene, el de la
        ''' empresa por defecto (la de menor código).
        ''' </summary>
        Public Shared Function f_dttgen_configes(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Dim l_dtt As DataTable = f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
            Dim l_lst_empresas As New List(Of String) From {p_str_eid}
            Do While l_dtt.Rows.Count = 0 AndAlso Not String.IsNullOrEmpty(p_str_eid) AndAlso If(p_str_where, "").Contains("config")
                Dim l_dtt_eid As DataTable = f_dtt_consultaParametros("select p.codigo from gen_empresa e inner join gen_empresa p on p.id = e.id_empresa where e.codigo = @eid and e.active = 1 and p.active = 1" &
                    " union all select min(codigo) from gen_empresa where active = 1", "@eid", l_lst_empresas.Last())
                Dim l_str_eid As String = (From l_row As DataRow In l_dtt_eid.Rows Let l_str = If(IsDBNull(l_row(0)), "", CStr(l_row(0)))
                                           Where l_str <> "" AndAlso Not l_lst_empresas.Contains(l_str) Select l_str).FirstOrDefault()
                If l_str_eid Is Nothing Then Exit Do
                l_lst_empresas.Add(l_str_eid)
                l_dtt = f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, l_str_eid)
            Loop
            Return l_dtt
        End Function

        Public Property a_str_valor As String
        Public Property a_str_config As String
        Public Property a_str_modulo As String

    End Class

    ''' <summary>Registro de la tabla gen_configuracionServicio.</summary>
    <Serializable>
    Partial Public Class gen_configuracionServicio
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_configuracionServicio"
        Public Const str_vista As String = "view_gen_configuracionServicio"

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

        Public Shared Function f_dttgen_configuracionServicios(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_int_id_catalogo As Integer
        Public Property a_int_id_tercero As Integer
        Public Property a_int_id_tipoServicio As Integer

    End Class

    ''' <summary>Registro de la tabla gen_registroEnvio.</summary>
    <Serializable>
    Partial Public Class gen_registroEnvio
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_registroEnvio"
        Public Const str_vista As String = "view_gen_registroEnvio"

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

        Public Shared Function f_dttgen_registroEnvios(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function

        Public Property a_bol_reintentar As Boolean
        Public Property a_int_id_envioCorreo As Integer

    End Class

    ''' <summary>Registro de la tabla gen_detalleRegistroEnvio.</summary>
    <Serializable>
    Partial Public Class gen_detalleRegistroEnvio
        Inherits EntidadBase

        Public Const str_tabla As String = "gen_detalleRegistroEnvio"
        Public Const str_vista As String = "view_gen_detalleRegistroEnvio"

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

        Public Shared Function f_dttgen_detalleRegistroEnvios(Optional p_str_where As String = "", Optional p_str_orden As String = "", Optional p_str_campos As String = "", Optional p_str_eid As String = "") As DataTable
            Return f_dtt_consultar(str_vista, p_str_where, p_str_orden, p_str_campos, p_str_eid)
        End Function


    End Class

End Namespace
