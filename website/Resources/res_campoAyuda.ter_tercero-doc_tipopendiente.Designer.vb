Option Strict On
Option Explicit On

Namespace Resources

    Partial Friend Class res_campoAyuda

        Friend Shared ReadOnly Property ter_tercero_id_listaprecio() As String
            Get
                Return ResourceManager.GetString("ter_tercero_id_listaprecio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ter_tercero_id_naturalezatercero() As String
            Get
                Return ResourceManager.GetString("ter_tercero_id_naturalezatercero", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ter_tercero_id_zona() As String
            Get
                Return ResourceManager.GetString("ter_tercero_id_zona", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ter_tercero_notas() As String
            Get
                Return ResourceManager.GetString("ter_tercero_notas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ter_tercero_representante() As String
            Get
                Return ResourceManager.GetString("ter_tercero_representante", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ter_tercero_telefono() As String
            Get
                Return ResourceManager.GetString("ter_tercero_telefono", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ter_tercero_tercero() As String
            Get
                Return ResourceManager.GetString("ter_tercero_tercero", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ter_tercero_tercero_cliente() As String
            Get
                Return ResourceManager.GetString("ter_tercero_tercero_cliente", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ter_tercero_tercero_codigo() As String
            Get
                Return ResourceManager.GetString("ter_tercero_tercero_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ter_tercero_tercero_comprador() As String
            Get
                Return ResourceManager.GetString("ter_tercero_tercero_comprador", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ter_tercero_tercero_fabricante() As String
            Get
                Return ResourceManager.GetString("ter_tercero_tercero_fabricante", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ter_tercero_tercero_nit() As String
            Get
                Return ResourceManager.GetString("ter_tercero_tercero_nit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ter_tercero_tercero_nombrecorto() As String
            Get
                Return ResourceManager.GetString("ter_tercero_tercero_nombrecorto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ter_tercero_tercero_proveedor() As String
            Get
                Return ResourceManager.GetString("ter_tercero_tercero_proveedor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ter_tercero_tercero_servicio() As String
            Get
                Return ResourceManager.GetString("ter_tercero_tercero_servicio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ter_tercero_tercero_transportador() As String
            Get
                Return ResourceManager.GetString("ter_tercero_tercero_transportador", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ter_tercero_usuario_id_tercero() As String
            Get
                Return ResourceManager.GetString("ter_tercero_usuario_id_tercero", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ter_tercero_usuario_id_usuario() As String
            Get
                Return ResourceManager.GetString("ter_tercero_usuario_id_usuario", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ter_tercero_usuario_tercero_usuario() As String
            Get
                Return ResourceManager.GetString("ter_tercero_usuario_tercero_usuario", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ter_tercero_website() As String
            Get
                Return ResourceManager.GetString("ter_tercero_website", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _columnas_columna() As String
            Get
                Return ResourceManager.GetString("_columnas_columna", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _columnas_defecto() As String
            Get
                Return ResourceManager.GetString("_columnas_defecto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _columnas_mostrarengrilla() As String
            Get
                Return ResourceManager.GetString("_columnas_mostrarengrilla", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _columnas_ordengrilla() As String
            Get
                Return ResourceManager.GetString("_columnas_ordengrilla", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _columnas_requerido() As String
            Get
                Return ResourceManager.GetString("_columnas_requerido", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _columnas_tabla() As String
            Get
                Return ResourceManager.GetString("_columnas_tabla", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _columnas_tamano() As String
            Get
                Return ResourceManager.GetString("_columnas_tamano", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _columnas_tipo() As String
            Get
                Return ResourceManager.GetString("_columnas_tipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _idae_k() As String
            Get
                Return ResourceManager.GetString("_idae_k", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _idae_v() As String
            Get
                Return ResourceManager.GetString("_idae_v", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _tablas_esmultiempresa() As String
            Get
                Return ResourceManager.GetString("_tablas_esmultiempresa", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _tablas_tabla() As String
            Get
                Return ResourceManager.GetString("_tablas_tabla", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_opcion_opcion() As String
            Get
                Return ResourceManager.GetString("doc_opcion_opcion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_opcion_opcion_codigo() As String
            Get
                Return ResourceManager.GetString("doc_opcion_opcion_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_tipopendiente_tipopendiente() As String
            Get
                Return ResourceManager.GetString("doc_tipopendiente_tipopendiente", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property doc_tipopendiente_tipopendiente_codigo() As String
            Get
                Return ResourceManager.GetString("doc_tipopendiente_tipopendiente_codigo", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
