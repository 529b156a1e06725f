' Exposes a set of text entries as read-only shared properties, so callers can read them without
' creating an instance. Each getter passes a fixed key, identical to its own property name, to
' ResourceManager.GetString along with resourceCulture. The text a caller receives therefore
' depends on the resource entry under that key and on whatever culture resourceCulture holds when
' the property is read. No getter keeps a copy of what it fetched, so every read performs a new
' lookup. The properties share no state beyond these two members and can be read in any order.
Partial Public Class res_metadata

    ''' <summary>
    ''' The key is a string literal, so renaming the property does not change what is looked up.
    ''' Changing the literal instead requires a resource entry with exactly that new name.
    ''' </summary>
    Public Shared ReadOnly Property ter_tercero_estransportador() As String
        Get
            ' resourceCulture is read on every call, so a change to it takes effect on the next
            ' read of any property here.
            Return ResourceManager.GetString("ter_tercero_estransportador", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_fax() As String
        Get
            Return ResourceManager.GetString("ter_tercero_fax", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' All getters repeat one shape. When adding an entry by copying one of them, change both the
    ''' property name and the key literal, otherwise the new property returns another entry's text.
    ''' </summary>
    Public Shared ReadOnly Property ter_tercero_id_estadotercero() As String
        Get
            Return ResourceManager.GetString("ter_tercero_id_estadotercero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_id_listaprecio() As String
        Get
            Return ResourceManager.GetString("ter_tercero_id_listaprecio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_id_naturalezatercero() As String
        Get
            Return ResourceManager.GetString("ter_tercero_id_naturalezatercero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_id_sector() As String
        Get
            Return ResourceManager.GetString("ter_tercero_id_sector", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_id_zona() As String
        Get
            Return ResourceManager.GetString("ter_tercero_id_zona", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_notas() As String
        Get
            Return ResourceManager.GetString("ter_tercero_notas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_representante() As String
        Get
            Return ResourceManager.GetString("ter_tercero_representante", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_telefono() As String
        Get
            Return ResourceManager.GetString("ter_tercero_telefono", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' ter_tercero_tercero and the ter_tercero_tercero_* keys below are separate, whole-string
    ''' keys. The shared prefix only groups them by name and plays no part in the lookup.
    ''' </summary>
    Public Shared ReadOnly Property ter_tercero_tercero() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_tercero_cliente() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero_cliente", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_tercero_codigo() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero_codigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_tercero_comprador() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero_comprador", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_tercero_fabricante() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero_fabricante", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_tercero_nit() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero_nit", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_tercero_nombrecorto() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero_nombrecorto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_tercero_proveedor() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero_proveedor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_tercero_servicio() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero_servicio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_tercero_transportador() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero_transportador", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The ter_tercero_usuario_ keys form a second group that uses the same single-key lookup, with
    ''' nothing linking them to the ter_tercero_ entries above.
    ''' </summary>
    Public Shared ReadOnly Property ter_tercero_usuario_id_sector() As String
        Get
            Return ResourceManager.GetString("ter_tercero_usuario_id_sector", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_usuario_id_tercero() As String
        Get
            Return ResourceManager.GetString("ter_tercero_usuario_id_tercero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_usuario_id_usuario() As String
        Get
            Return ResourceManager.GetString("ter_tercero_usuario_id_usuario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_usuario_tercero_usuario() As String
        Get
            Return ResourceManager.GetString("ter_tercero_usuario_tercero_usuario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_tercero_website() As String
        Get
            Return ResourceManager.GetString("ter_tercero_website", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The key must match the resource entry exactly as spelled here, since the literal is passed
    ''' through unchanged.
    ''' </summary>
    Public Shared ReadOnly Property tipo_facturazion() As String
        Get
            Return ResourceManager.GetString("tipo_facturazion", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' This property, like all the others, has only a Get, so this class offers no way to alter the
    ''' text. It comes solely from the resource lookup.
    ''' </summary>
    Public Shared ReadOnly Property ver_equipos_desafiliados() As String
        Get
            Return ResourceManager.GetString("ver_equipos_desafiliados", resourceCulture)
        End Get
    End Property
End Class
