Namespace samm_componentes
''' <summary>
''' Inherits Componente, so the button enabling and permission rules of the base class apply to this
''' control as well.
''' </summary>
Public Class precioVentaItemDocumento
    Inherits Componente

#Region "Variables miembro"

#End Region

#Region "Propiedades"

    ''' <summary>
    ''' Propiedad utilizada para el control del despliegue de la lista de precios, este
    ''' componente va ser utilizado tanto para entrada como para salida de documentos
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property a_bol_VerLista() As Boolean
        Get
            ' CBool of a missing key gives False, so every Boolean flag here defaults to False
            ' until it is set.
            Return CBool(ViewState("a_bol_VerLista"))
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_VerLista") = value
        End Set
    End Property

    ''' <summary>
    ''' Propiedad que se utiliza para inhabilitar los cuadros de 
    ''' texto, util en situacion donde por seguridad se debe evitar
    ''' la modificación directa sobre la propiedad, y la única forma
    ''' para que pueda cambiar es por la selección de precio de la lista
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property a_bol_inhabilitar() As Boolean
        Get
            Return CBool(ViewState("a_bol_inhabilitar"))
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_inhabilitar") = value
        End Set
    End Property

    ''' <summary>
    ''' Especifica si es una salida de documento o Entrada
    ''' Esta propiedad es util para saber el tipo de lista de precio a seleccionar
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property a_bol_esSalida() As Boolean
        Get
            Return CBool(ViewState("a_bol_esSalida"))
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_esSalida") = value
        End Set
    End Property

    ''' <summary>
    ''' Almacena el clientID del textbox donde se ubica el vlr_unitario del item
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property a_str_clientIDTXT() As String
        Get
            ' These properties hold client-side IDs for script use, so they must be filled with
            ' each target control's ClientID rather than its server ID.
            Return CStr(ViewState("a_str_clientIDTXT"))
        End Get
        Set(ByVal value As String)
            ViewState("a_str_clientIDTXT") = value
        End Set
    End Property

    ''' <summary>
    ''' Almacena el clientID del textbox donde se ubica el vlr_unitario_BASE del item, este es el valor
    ''' sin iva, que se uasa para los calculos.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property a_str_clientIDTXTvlrBase() As String
        Get
            Return CStr(ViewState("a_str_clientIDTXTvlrBase"))
        End Get
        Set(ByVal value As String)
            ViewState("a_str_clientIDTXTvlrBase") = value
        End Set
    End Property

    ''' <summary>
    ''' Almacena el clientID del textbox donde se encuntra el descuento del item
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property a_str_clientIDTXTdescuento() As String
        Get
            Return CStr(ViewState("a_str_clientIDTXTdescuento"))
        End Get
        Set(ByVal value As String)
            ViewState("a_str_clientIDTXTdescuento") = value
        End Set
    End Property

    ''' <summary>
    ''' Almacena el clientID del textbox donde se encuntra el ILd_listaprecio del item
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property a_str_clientIDHDDid_listaprecio() As String
        Get
            Return CStr(ViewState("a_str_clientIDHDDid_listaprecio"))
        End Get
        Set(ByVal value As String)
            ViewState("a_str_clientIDHDDid_listaprecio") = value
        End Set
    End Property

    ''' <summary>
    ''' Almacena el clientID del control donde se encuentra la descripción del item
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property a_str_clientIDDescripcion() As String
        Get
            Return CStr(ViewState("a_str_clientIDDescripcion"))
        End Get
        Set(ByVal value As String)
            ViewState("a_str_clientIDDescripcion") = value
        End Set
    End Property

    ''' <summary>
    ''' Almacena el IdBodega del Item
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property a_int_idBodega() As Integer
        Get
            ' CInt of a missing key gives 0, so 0 means no value has been assigned.
            Return CInt(ViewState("a_int_idBodega"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idBodega") = value
        End Set
    End Property

    ''' <summary>
    ''' Almacena el idTercero al que se cargará la lista de precio
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property a_int_idtercero() As Integer
        Get
            Return CInt(ViewState("a_int_idtercero"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idtercero") = value
        End Set
    End Property

    ''' <summary>
    ''' Almacena la moneda con la que se cargará la lista de precio
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property a_obj_moneda() As capadatos.samm_datos.gen_moneda
        Get
            ' Returned without a cast, so this relies on late-bound conversion. Whatever is stored
            ' must be serializable for ViewState, or saving the page state fails.
            Return ViewState("a_obj_moneda")
        End Get
        Set(ByVal value As capadatos.samm_datos.gen_moneda)
            ViewState("a_obj_moneda") = value
        End Set
    End Property

    ''' <summary>
    ''' Almacena el clientID del textbox donde se ubica el valor del item antes de aplicar descuento o iva
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property a_str_clientIDHDDvalor_listaprecio() As String
        Get
            ' Like the other client IDs, it is empty until the page assigns it.
            Return CStr(ViewState("a_str_clientIDHDDvalor_listaprecio"))
        End Get
        Set(ByVal value As String)
            ViewState("a_str_clientIDHDDvalor_listaprecio") = value
        End Set
    End Property
#End Region

End Class
End Namespace
