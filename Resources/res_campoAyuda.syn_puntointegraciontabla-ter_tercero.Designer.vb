Option Strict On
Option Explicit On

Imports System


Partial Public Class res_campoAyuda
    
    '''<summary>
    '''  Busca una cadena traducida similar a Indica la tabla del sistema integrado donde debe buscarse una coincidencia con el punto de integración..
    '''</summary>
    Public Shared ReadOnly Property syn_puntointegraciontabla_tabla() As String
        Get
            Return ResourceManager.GetString("syn_puntointegraciontabla_tabla", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Clave de acceso al sistema integrado para las operaciones de sincronización..
    '''</summary>
    Public Shared ReadOnly Property syn_sistemaintegrar_clave() As String
        Get
            Return ResourceManager.GetString("syn_sistemaintegrar_clave", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a En &lt;items&gt; se indica la ruta dentro de la colección de items donde la sincronización puede acceder al identificador del sistema integrado. Un delimitador | opcionalmente indica la variable dentro de &lt;response&gt; que almacena el identificador del sistema en ese sistema externo..
    '''</summary>
    Public Shared ReadOnly Property syn_sistemaintegrar_estructuraresponseautenticar() As String
        Get
            Return ResourceManager.GetString("syn_sistemaintegrar_estructuraresponseautenticar", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Indique el mecanismo que utiliza el sistema integrado para entregar los datos por los que se permite el acceso..
    '''</summary>
    Public Shared ReadOnly Property syn_sistemaintegrar_id_tipoautenticacion() As String
        Get
            Return ResourceManager.GetString("syn_sistemaintegrar_id_tipoautenticacion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Método utilizado para la autenticación. En el caso de ser TOKEN, indique el nombre del parámetro en el &quot;response&quot; que contiene el identificador de autenticación.
    '''</summary>
    Public Shared ReadOnly Property syn_sistemaintegrar_metodoautenticar() As String
        Get
            Return ResourceManager.GetString("syn_sistemaintegrar_metodoautenticar", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Sistema a integrar con el cual se sincronizará la información.
    '''</summary>
    Public Shared ReadOnly Property syn_sistemaintegrar_sistemaintegrar() As String
        Get
            Return ResourceManager.GetString("syn_sistemaintegrar_sistemaintegrar", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Código numérico con el cual se identifica el Sistema Integrado..
    '''</summary>
    Public Shared ReadOnly Property syn_sistemaintegrar_sistemaintegrar_codigo() As String
        Get
            Return ResourceManager.GetString("syn_sistemaintegrar_sistemaintegrar_codigo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Token o id de acceso al sistema integrado como resultado de la autenticación. donde &apos;webhooks&apos; hace referencia a la ruta donde el ERP reside.. un delimitador | separa la &quot;variable&quot; o propiedad donde se encuentra el token o id de acceso.
    '''</summary>
    Public Shared ReadOnly Property syn_sistemaintegrar_token() As String
        Get
            Return ResourceManager.GetString("syn_sistemaintegrar_token", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Dirección del sistema integrado a la que se realizará la petición para el proceso de autenticación..
    '''</summary>
    Public Shared ReadOnly Property syn_sistemaintegrar_urlautenticar() As String
        Get
            Return ResourceManager.GetString("syn_sistemaintegrar_urlautenticar", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Usuario utilizado por la sincronización para el acceso al sistema integrado..
    '''</summary>
    Public Shared ReadOnly Property syn_sistemaintegrar_usuario() As String
        Get
            Return ResourceManager.GetString("syn_sistemaintegrar_usuario", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tipo de autenticación utilizado por el externo..
    '''</summary>
    Public Shared ReadOnly Property syn_tipoautenticacion_tipoautenticacion() As String
        Get
            Return ResourceManager.GetString("syn_tipoautenticacion_tipoautenticacion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Código numérico que identifica el tipo de autenicación..
    '''</summary>
    Public Shared ReadOnly Property syn_tipoautenticacion_tipoautenticacion_codigo() As String
        Get
            Return ResourceManager.GetString("syn_tipoautenticacion_tipoautenticacion_codigo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Campo sobre el cual se formarían los árboles..
    '''</summary>
    Public Shared ReadOnly Property tax_nivelTax_columnaPrincipal() As String
        Get
            Return ResourceManager.GetString("tax_nivelTax_columnaPrincipal", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Habilita esta opción, con la finaliadad que el nodo que representa el nivel aplique como equipo ..
    '''</summary>
    Public Shared ReadOnly Property tax_nivelTax_esEquipo() As String
        Get
            Return ResourceManager.GetString("tax_nivelTax_esEquipo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Permite definir las condiciones sobre las cuales se debe filtrar la consulta que genere la formación del árbol..
    '''</summary>
    Public Shared ReadOnly Property tax_nivelTax_filtro() As String
        Get
            Return ResourceManager.GetString("tax_nivelTax_filtro", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Identificador del Nivel Taxonomico..
    '''</summary>
    Public Shared ReadOnly Property tax_nivelTax_id_nivelTax() As String
        Get
            Return ResourceManager.GetString("tax_nivelTax_id_nivelTax", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Nivel Taxonómico.
    '''</summary>
    Public Shared ReadOnly Property tax_nivelTax_nivelTax() As String
        Get
            Return ResourceManager.GetString("tax_nivelTax_nivelTax", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Código del nivel Taxonómico..
    '''</summary>
    Public Shared ReadOnly Property tax_nivelTax_nivelTax_codigo() As String
        Get
            Return ResourceManager.GetString("tax_nivelTax_nivelTax_codigo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tabla sobre la cual se formarían los árboles..
    '''</summary>
    Public Shared ReadOnly Property tax_nivelTax_tabla() As String
        Get
            Return ResourceManager.GetString("tax_nivelTax_tabla", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Cargo que desempeña la persona. Herramientas / Tabla de Referencia / Cargo Contacto.
    '''</summary>
    Public Shared ReadOnly Property ter_cargocontacto_cargocontacto() As String
        Get
            Return ResourceManager.GetString("ter_cargocontacto_cargocontacto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Código del cargo de la persona. Herramientas / Tabla de Referencia / Cargo Contacto.
    '''</summary>
    Public Shared ReadOnly Property ter_cargocontacto_cargocontacto_codigo() As String
        Get
            Return ResourceManager.GetString("ter_cargocontacto_cargocontacto_codigo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Determina si la persona tiene o no acceso a las opciones del sistema..
    '''</summary>
    Public Shared ReadOnly Property ter_contacto_accesoactivo() As String
        Get
            Return ResourceManager.GetString("ter_contacto_accesoactivo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a &lt;b all=&quot;true&quot;&gt;Amplía información &lt;a href=&quot;./help/Doc/resp/contactos_cargo_contacto.htm&quot;&gt;aquí&lt;/a&gt;&lt;/b&gt;.
    '''</summary>
    Public Shared ReadOnly Property ter_contacto_cargo() As String
        Get
            Return ResourceManager.GetString("ter_contacto_cargo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Razón Social de la persona..
    '''</summary>
    Public Shared ReadOnly Property ter_contacto_contacto() As String
        Get
            Return ResourceManager.GetString("ter_contacto_contacto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Código de identificación de la persona..
    '''</summary>
    Public Shared ReadOnly Property ter_contacto_contacto_codigo() As String
        Get
            Return ResourceManager.GetString("ter_contacto_contacto_codigo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Dirección física del contacto..
    '''</summary>
    Public Shared ReadOnly Property ter_contacto_direccion() As String
        Get
            Return ResourceManager.GetString("ter_contacto_direccion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Muestra la dirección de correo electrónico del contacto (singular y diferente de copia oculta).
    '''</summary>
    Public Shared ReadOnly Property ter_contacto_email() As String
        Get
            Return ResourceManager.GetString("ter_contacto_email", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Número de Fax asignado a la persona..
    '''</summary>
    Public Shared ReadOnly Property ter_contacto_fax() As String
        Get
            Return ResourceManager.GetString("ter_contacto_fax", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a &lt;b all=&quot;true&quot;&gt;Amplía información &lt;a href=&quot;./help/Doc/resp/contactos_cargo_contacto.htm&quot;&gt;aquí&lt;/a&gt;&lt;/b&gt;.
    '''</summary>
    Public Shared ReadOnly Property ter_contacto_id_cargocontacto() As String
        Get
            Return ResourceManager.GetString("ter_contacto_id_cargocontacto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tercero al que pertenece el contacto..
    '''</summary>
    Public Shared ReadOnly Property ter_contacto_id_tercero() As String
        Get
            Return ResourceManager.GetString("ter_contacto_id_tercero", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Usuario del sistema generado para tener acceso a las opciones informáticas..
    '''</summary>
    Public Shared ReadOnly Property ter_contacto_id_usuario() As String
        Get
            Return ResourceManager.GetString("ter_contacto_id_usuario", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Sucursal del tercero que puede contactar a la persona..
    '''</summary>
    Public Shared ReadOnly Property ter_contacto_sucursal_contacto_sucursal() As String
        Get
            Return ResourceManager.GetString("ter_contacto_sucursal_contacto_sucursal", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Identificador de la persona..
    '''</summary>
    Public Shared ReadOnly Property ter_contacto_sucursal_id_contacto() As String
        Get
            Return ResourceManager.GetString("ter_contacto_sucursal_id_contacto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Identificador de la Sucursal del Tercero al que pertenece al persona..
    '''</summary>
    Public Shared ReadOnly Property ter_contacto_sucursal_id_sucursal() As String
        Get
            Return ResourceManager.GetString("ter_contacto_sucursal_id_sucursal", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Número de teléfono del contacto..
    '''</summary>
    Public Shared ReadOnly Property ter_contacto_telefono() As String
        Get
            Return ResourceManager.GetString("ter_contacto_telefono", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Número móvil asignado a la persona..
    '''</summary>
    Public Shared ReadOnly Property ter_contacto_telefonomovil() As String
        Get
            Return ResourceManager.GetString("ter_contacto_telefonomovil", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Estado del Tercero. Herramientas / Tabla de Referencia / Estado del Tercero.
    '''</summary>
    Public Shared ReadOnly Property ter_estadotercero_estadotercero() As String
        Get
            Return ResourceManager.GetString("ter_estadotercero_estadotercero", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Código del Estado del Tercero. Herramientas / Tabla de Referencia / Estado del Tercero.
    '''</summary>
    Public Shared ReadOnly Property ter_estadotercero_estadotercero_codigo() As String
        Get
            Return ResourceManager.GetString("ter_estadotercero_estadotercero_codigo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Naturaleza Jurídica de la Organización. Amplía información &lt;a href=&quot;./help/Doc/ter/tabla_referencia_naturaleza_juridica.htm&quot;&gt;aquí&lt;/a&gt;..
    '''</summary>
    Public Shared ReadOnly Property ter_naturalezatercero_naturalezatercero() As String
        Get
            Return ResourceManager.GetString("ter_naturalezatercero_naturalezatercero", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Código de la Naturaleza Jurídica. Herramientas / Tabla de Referencia / Naturaleza Jurídica.
    '''</summary>
    Public Shared ReadOnly Property ter_naturalezatercero_naturalezatercero_codigo() As String
        Get
            Return ResourceManager.GetString("ter_naturalezatercero_naturalezatercero_codigo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Herramientas / Tabla de Referencia / Sector.
    '''</summary>
    Public Shared ReadOnly Property ter_sector_sector() As String
        Get
            Return ResourceManager.GetString("ter_sector_sector", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Código del Sector. Herramientas / Tabla de Referencia / Sector.
    '''</summary>
    Public Shared ReadOnly Property ter_sector_sector_codigo() As String
        Get
            Return ResourceManager.GetString("ter_sector_sector_codigo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Contacto principal de la sucursal. Permite enviar comunicaciones automáticas generadas por el sistema..
    '''</summary>
    Public Shared ReadOnly Property ter_sucursal_contacto() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_contacto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Ubicación física principal de la sucursal..
    '''</summary>
    Public Shared ReadOnly Property ter_sucursal_direccion() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_direccion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Dirección de correo principal de la sucursal (singular y diferente a la copia oculta)..
    '''</summary>
    Public Shared ReadOnly Property ter_sucursal_email() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_email", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Número de fax principal de la sucursal del tercero..
    '''</summary>
    Public Shared ReadOnly Property ter_sucursal_fax() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_fax", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Estado de la Sucursal.
    '''</summary>
    Public Shared ReadOnly Property ter_sucursal_id_estadotercero() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_id_estadotercero", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Condiciones de negociación asignadas a la sucursal..
    '''</summary>
    Public Shared ReadOnly Property ter_sucursal_id_listaprecio() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_id_listaprecio", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Identificador del Tercero al que pertenece la Sucursal asignada..
    '''</summary>
    Public Shared ReadOnly Property ter_sucursal_id_tercero() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_id_tercero", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Usuario comercial para gestionar temas de ventas..
    '''</summary>
    Public Shared ReadOnly Property ter_sucursal_id_usuario_asesor() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_id_usuario_asesor", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Usuario técnico para gestionar temas del servicio..
    '''</summary>
    Public Shared ReadOnly Property ter_sucursal_id_usuario_tecnico() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_id_usuario_tecnico", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Zona Geográfica a la que pertenece la sucursal asignada..
    '''</summary>
    Public Shared ReadOnly Property ter_sucursal_id_zona() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_id_zona", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Marque esta opción si esta sucursal se ubica en Técnica..
    '''</summary>
    Public Shared ReadOnly Property ter_sucursal_paraalquiler() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_paraalquiler", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Marque esta opción si esta sucursal se ubica en en Técnica..
    '''</summary>
    Public Shared ReadOnly Property ter_sucursal_parasoporte() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_parasoporte", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Marque esta opción si esta sucursal se ubica en Comercial..
    '''</summary>
    Public Shared ReadOnly Property ter_sucursal_paraventa() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_paraventa", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Nombre asignado a cada agencia de la Empresa. Comercial / Ventas / Clientes.
    '''</summary>
    Public Shared ReadOnly Property ter_sucursal_sucursal() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_sucursal", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Código de la Sucursal asignado por la Empresa. E.j: Ofi-Bog-01. Comercial / Ventas / Clientes.
    '''</summary>
    Public Shared ReadOnly Property ter_sucursal_sucursal_codigo() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_sucursal_codigo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Número de teléfono principal de la sucursal del tercero..
    '''</summary>
    Public Shared ReadOnly Property ter_sucursal_telefono() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_telefono", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Sucursal a la que se tiene acceso..
    '''</summary>
    Public Shared ReadOnly Property ter_sucursal_usuario_id_sucursal() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_usuario_id_sucursal", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Identificador del Usuario autorizado para realizar transacciones con la sucursal definida..
    '''</summary>
    Public Shared ReadOnly Property ter_sucursal_usuario_id_usuario() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_usuario_id_usuario", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Identificador de la relación del Usuario y las sucursales asignadas..
    '''</summary>
    Public Shared ReadOnly Property ter_sucursal_usuario_sucursal_usuario() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_usuario_sucursal_usuario", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Califica si el tercero es o no un proveedor externo.
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_clasificacion() As String
        Get
            Return ResourceManager.GetString("ter_tercero_clasificacion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Contacto principal de la Organización. Permite vincular comunicaciones automáticas generadas por el sistema..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_contacto() As String
        Get
            Return ResourceManager.GetString("ter_tercero_contacto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Ubicación física principal de la Organización. Debe incluirse a nivel de Países, Estado y Ciudad..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_direccion() As String
        Get
            Return ResourceManager.GetString("ter_tercero_direccion", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Dirección de correo principal del Tercero (singular y diferente a la copia oculta)..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_email() As String
        Get
            Return ResourceManager.GetString("ter_tercero_email", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Corrobora si el tercero es o no prestador del servicio de venta tecnológica, por lo tanto si ha realizado facturación a los clientes del servicio..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_escliente() As String
        Get
            Return ResourceManager.GetString("ter_tercero_escliente", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Corrobora si el tercero es o no la organización implementadora del software de Administración de Servicios de Mesa de Ayuda..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_esempresapropia() As String
        Get
            Return ResourceManager.GetString("ter_tercero_esempresapropia", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Corrobora si el tercero es o no fabricante de productos ya sea software o hardware..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_esfabricante() As String
        Get
            Return ResourceManager.GetString("ter_tercero_esfabricante", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Determina si el Tercero, solo será un prospecto, sin participación en el flujo operativo del modelo de negocio..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_esprospecto() As String
        Get
            Return ResourceManager.GetString("ter_tercero_esprospecto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Corrobora si el tercero es un proveedor o no del servicio de telemercadeo..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_esproveedor() As String
        Get
            Return ResourceManager.GetString("ter_tercero_esproveedor", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Corrobora si el tercero es o no empresa transportadora del servicio..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_estransportador() As String
        Get
            Return ResourceManager.GetString("ter_tercero_estransportador", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Número de Fax principal del Tercero..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_fax() As String
        Get
            Return ResourceManager.GetString("ter_tercero_fax", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Estado del Tercero.
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_id_estadotercero() As String
        Get
            Return ResourceManager.GetString("ter_tercero_id_estadotercero", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Condiciones de negociación pactadas con el tercerO..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_id_listaprecio() As String
        Get
            Return ResourceManager.GetString("ter_tercero_id_listaprecio", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Naturaleza Jurídica de la Organización. Amplía información &lt;a href=&quot;./help/Doc/ter/tabla_referencia_naturaleza_juridica.htm&quot;&gt;aquí&lt;/a&gt;..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_id_naturalezatercero() As String
        Get
            Return ResourceManager.GetString("ter_tercero_id_naturalezatercero", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Zona geográfica a la que pertenece el Tercero..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_id_zona() As String
        Get
            Return ResourceManager.GetString("ter_tercero_id_zona", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Información especial para la gestión con el Tercero..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_notas() As String
        Get
            Return ResourceManager.GetString("ter_tercero_notas", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Contacto que representa al Tercero ante el Cliente, cuenta con todas las facultades para tomar decisiones en nombre del Tercero..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_representante() As String
        Get
            Return ResourceManager.GetString("ter_tercero_representante", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Número de teléfono principal del tercero..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_telefono() As String
        Get
            Return ResourceManager.GetString("ter_tercero_telefono", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Razón social de la Organización o Establecimiento..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_tercero() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Cliente.
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_tercero_cliente() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero_cliente", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Código de identificación del Tercero asignado por la Organización..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_tercero_codigo() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero_codigo", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Comprador.
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_tercero_comprador() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero_comprador", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Fabricante..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_tercero_fabricante() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero_fabricante", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Número de Identificación Tributaria de la Empresa. Comercial / Ventas / Clientes.
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_tercero_nit() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero_nit", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Nombre Corto de la Organización. Comercial / Ventas / Clientes.
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_tercero_nombrecorto() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero_nombrecorto", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Proveedor.
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_tercero_proveedor() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero_proveedor", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Prestador.
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_tercero_servicio() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero_servicio", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Transportador .
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_tercero_transportador() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero_transportador", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Tercero al que pertenece el Usuario autorizado para realizar transacciones o cambios en las opciones del software..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_usuario_id_tercero() As String
        Get
            Return ResourceManager.GetString("ter_tercero_usuario_id_tercero", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Identificador del usuario autorizado..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_usuario_id_usuario() As String
        Get
            Return ResourceManager.GetString("ter_tercero_usuario_id_usuario", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a Identificador de la relación del Usuario y el Tercero..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_usuario_tercero_usuario() As String
        Get
            Return ResourceManager.GetString("ter_tercero_usuario_tercero_usuario", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena traducida similar a &lt;b all=&quot;true&quot;&gt;Página Web &lt;a target=&quot;_blank&quot; href=&quot;&quot;&gt;aquí&lt;/a&gt;&lt;/b&gt;..
    '''</summary>
    Public Shared ReadOnly Property ter_tercero_website() As String
        Get
            Return ResourceManager.GetString("ter_tercero_website", resourceCulture)
        End Get
    End Property
End Class
