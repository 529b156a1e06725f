Option Strict On
Option Explicit On

Namespace Resources
    
    Partial Friend Class res_campoAyuda
        
        '''<summary>
        '''  Busca una cadena traducida similar a Al activar esta propiedad se permite que en el documento se pueda ver el valor del incoterm..
        '''</summary>
        Friend Shared ReadOnly Property doc_tipodocumento_mostrarincoterm() As String
            Get
                Return ResourceManager.GetString("doc_tipodocumento_mostrarincoterm", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Especifica si el tercero puede ser mayor de edad..
        '''</summary>
        Friend Shared ReadOnly Property doc_tipodocumento_puedesermayor() As String
            Get
                Return ResourceManager.GetString("doc_tipodocumento_puedesermayor", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Al no activar esta propiedad indica que solo pueden ser terceros mayores de edad. Es decir, no puede ser un menor..
        '''</summary>
        Friend Shared ReadOnly Property doc_tipodocumento_puedesermenor() As String
            Get
                Return ResourceManager.GetString("doc_tipodocumento_puedesermenor", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Tipo de documento.
        '''</summary>
        Friend Shared ReadOnly Property doc_tipodocumento_tipodocumento() As String
            Get
                Return ResourceManager.GetString("doc_tipodocumento_tipodocumento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Codigo del tipo de documento, es un codigo único que identifica el tipo de documento, solo se puede crear una vez..
        '''</summary>
        Friend Shared ReadOnly Property doc_tipodocumento_tipodocumento_codigo() As String
            Get
                Return ResourceManager.GetString("doc_tipodocumento_tipodocumento_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Afiliar equipo que desea alquilar a un sistema de información, para llevar seguimiento pormenorizado de sus funciones administrativas y de mantenimiento..
        '''</summary>
        Friend Shared ReadOnly Property equ_alquiler_afiliar() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_afiliar", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Contratación mediante la cual se establece un acuerdo para el alquiler de un Equipo con o sin Operario, por periodo determinado de tiempo con o sin asignación de Horas, siempre y cuando las horas excedentes se facturen como Mora del Alquiler..
        '''</summary>
        Friend Shared ReadOnly Property equ_alquiler_alquiler() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_alquiler", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Código único que identifica el alquiler cuando es de tipo Producto. Se asigna automáticamente al crearlo..
        '''</summary>
        Friend Shared ReadOnly Property equ_alquiler_alquiler_codigo() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_alquiler_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Número referencial de el Alquiler realizado por el cliente, se utiliza para identificar según la necesidad del cliente..
        '''</summary>
        Friend Shared ReadOnly Property equ_alquiler_alquiler_numero() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_alquiler_numero", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Fecha en la cual se acuerda entregar el Alquiler..
        '''</summary>
        Friend Shared ReadOnly Property equ_alquiler_fechacompromiso_ff() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_fechacompromiso_ff", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Documento al que pertenece el Alquiler..
        '''</summary>
        Friend Shared ReadOnly Property equ_alquiler_id_documento() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_id_documento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Orden de taller del cual se eligió el serial para crear el documento de entrada..
        '''</summary>
        Friend Shared ReadOnly Property equ_alquiler_id_documento_ot() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_id_documento_ot", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Sucursal a la cual va dirigido el Alquiler..
        '''</summary>
        Friend Shared ReadOnly Property equ_alquiler_id_sucursal() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_id_sucursal", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Tercero al cual pertenece la sucursal a la cual va dirigido el Alquiler..
        '''</summary>
        Friend Shared ReadOnly Property equ_alquiler_id_tercero() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_id_tercero", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Observaciones u otras anotaciones relacionadas con el Alquiler..
        '''</summary>
        Friend Shared ReadOnly Property equ_alquiler_observaciones() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_observaciones", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Define si la campaña se encuentra en estado activo o inactivo..
        '''</summary>
        Friend Shared ReadOnly Property equ_campana_activo() As String
            Get
                Return ResourceManager.GetString("equ_campana_activo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Son acciones Técnicas usualmente de carácter correctivo, realizadas en los equipos por solicitud del fabricante; principalmente autorizados por un organismo de control, con el objeto de solucionar fallas presentadas en los mismos; ejemplo: cambio en la estructura de una retroexcavadora, cambio de piñón-cuadrante izquierdo..
        '''</summary>
        Friend Shared ReadOnly Property equ_campana_campana() As String
            Get
                Return ResourceManager.GetString("equ_campana_campana", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Código de la campaña, es único y lo debe proporcionar el fabricante del equipo..
        '''</summary>
        Friend Shared ReadOnly Property equ_campana_campana_codigo() As String
            Get
                Return ResourceManager.GetString("equ_campana_campana_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Observaciones de la campaña, se sugiere que sea clara y comprensible..
        '''</summary>
        Friend Shared ReadOnly Property equ_campana_detallecampana() As String
            Get
                Return ResourceManager.GetString("equ_campana_detallecampana", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Número de la orden de trabajo generada..
        '''</summary>
        Friend Shared ReadOnly Property equ_campana_documento_ot_campana_documento_ot() As String
            Get
                Return ResourceManager.GetString("equ_campana_documento_ot_campana_documento_ot", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Único registro en la tabla de campañas que se va a relacionar con la orden de trabajo que se genere posteriormente..
        '''</summary>
        Friend Shared ReadOnly Property equ_campana_documento_ot_id_campana() As String
            Get
                Return ResourceManager.GetString("equ_campana_documento_ot_id_campana", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Orden de trabajo generada..
        '''</summary>
        Friend Shared ReadOnly Property equ_campana_documento_ot_id_documento_ot() As String
            Get
                Return ResourceManager.GetString("equ_campana_documento_ot_id_documento_ot", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Final del periodo de la campaña..
        '''</summary>
        Friend Shared ReadOnly Property equ_campana_fechafin_ff() As String
            Get
                Return ResourceManager.GetString("equ_campana_fechafin_ff", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Inicio del periodo de la campaña..
        '''</summary>
        Friend Shared ReadOnly Property equ_campana_fechainicio_ff() As String
            Get
                Return ResourceManager.GetString("equ_campana_fechainicio_ff", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Elemento del catálogo de tempario relacionado con la campaña. Se pueden asignar horas y valor para el costo de la mano de obra al crear una orden de trabajo de mantenimiento por campaña..
        '''</summary>
        Friend Shared ReadOnly Property equ_campana_id_catalogo_tempario() As String
            Get
                Return ResourceManager.GetString("equ_campana_id_catalogo_tempario", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Fabricante del equipo al cual se pretende vincular en una orden de mantenimiento por campaña..
        '''</summary>
        Friend Shared ReadOnly Property equ_campana_id_tercero() As String
            Get
                Return ResourceManager.GetString("equ_campana_id_tercero", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Indica que el cambio de ciclo de horómetro que se está generando afectará la proyección del equipo..
        '''</summary>
        Friend Shared ReadOnly Property equ_ciclohorometro_afectarproyeccion() As String
            Get
                Return ResourceManager.GetString("equ_ciclohorometro_afectarproyeccion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Ciclo de horómetro al que pertenece el equipo que es usado para calcular la proyección de mantenimiento del equipo..
        '''</summary>
        Friend Shared ReadOnly Property equ_ciclohorometro_ciclohorometro() As String
            Get
                Return ResourceManager.GetString("equ_ciclohorometro_ciclohorometro", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Código único que identifica al ciclo de horómetro, el cual se asigna automáticamente al crearlo..
        '''</summary>
        Friend Shared ReadOnly Property equ_ciclohorometro_ciclohorometro_codigo() As String
            Get
                Return ResourceManager.GetString("equ_ciclohorometro_ciclohorometro_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Valor del horómetro con el que se finaliza el ciclo. Si este valor se deja en cero significa que el ciclo no ha finalizado..
        '''</summary>
        Friend Shared ReadOnly Property equ_ciclohorometro_horometrofinal() As String
            Get
                Return ResourceManager.GetString("equ_ciclohorometro_horometrofinal", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Valor del horómetro con el que se inicia el ciclo..
        '''</summary>
        Friend Shared ReadOnly Property equ_ciclohorometro_horometroinicial() As String
            Get
                Return ResourceManager.GetString("equ_ciclohorometro_horometroinicial", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Equipo al que pertenece el ciclo de horómetro..
        '''</summary>
        Friend Shared ReadOnly Property equ_ciclohorometro_id_equipo() As String
            Get
                Return ResourceManager.GetString("equ_ciclohorometro_id_equipo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Indica si el ciclo hace referencia al primer reinicio del horómetro. Este dato se usa para calcular las horas de reparación mayor cuando por primera vez se ha reiniciado el horómetro del equipo en el sistema..
        '''</summary>
        Friend Shared ReadOnly Property equ_ciclohorometro_nciclo1() As String
            Get
                Return ResourceManager.GetString("equ_ciclohorometro_nciclo1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Indica si el nuevo ciclo de horómetro que se crea afecta la proyección del último ciclo de horómetro y se debe reiniciar en cero, al registrar posteriores avances de horómetro..
        '''</summary>
        Friend Shared ReadOnly Property equ_ciclohorometro_reiniciarhorometro() As String
            Get
                Return ResourceManager.GetString("equ_ciclohorometro_reiniciarhorometro", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Indica que las horas del ciclo que se está registrando son las que se consideran para Reparación Mayor..
        '''</summary>
        Friend Shared ReadOnly Property equ_ciclohorometro_reparacionmayor() As String
            Get
                Return ResourceManager.GetString("equ_ciclohorometro_reparacionmayor", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Detalle concreto (material, modelo, marca, medidas y especificaciones))entre otros. Del tipo de producto a arrendar..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallealquiler_detallealquiler() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_detallealquiler", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Código único que identifica el detalle del alquiler. Generdo automaticamente para cada detalle en la base de datos. No puede modificarse..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallealquiler_detallealquiler_codigo() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_detallealquiler_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Fecha en la cual se acuerda entregar la cantidad despachada a prestamo..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallealquiler_fechacompromisodevolucion_ff() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_fechacompromisodevolucion_ff", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Fecha en la cual se efectuo el despacho del Prestamo. Se toma al momento de Aplicar el Documento.(Ejemplo: 20-1000)..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallealquiler_fechadespacho_ff() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_fechadespacho_ff", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Fecha en la cual se efectuó la devolución del producto despachado por alquiler..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallealquiler_fechadevolucion_ff() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_fechadevolucion_ff", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Fecha desde la cual se inicia a facturar un detalle de tipo maquina ..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallealquiler_fechainiciofactura_fh() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_fechainiciofactura_fh", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Horómetro del equipo en el momento que se entrega/devuelve a satisfacción del cliente..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallealquiler_horometro() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_horometro", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Alquiler al cual pertenece el despacho de prestamo..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallealquiler_id_alquiler() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_id_alquiler", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a En caso que el detalle a alquilar se trate de una máquina, en este campo se podrá seleccionar el serial exacto de la máquina..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallealquiler_id_equipo() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_id_equipo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Sucursal a la cual va dirigido el Alquiler..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallealquiler_id_sucursal() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_id_sucursal", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Tercero al cual pertenece la sucursal a la cual va dirigido el Préstamo..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallealquiler_id_tercero() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_id_tercero", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Si el detalle es con máquina y aplica tarifa por hora, este campo es para almacenar el valor de la hora normal..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallealquiler_valorhora() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_valorhora", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Si el detalle es con máquina y aplica tarifa por hora, este campo es para almacenar el valor de la hora de StandBy..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallealquiler_valorhorastandby() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_valorhorastandby", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Si el detalle es con máquina y aplica tarifa mensual, este campo es para almacenar el valor de cuando excede e periodo de tiempo acordado y se cobra por hora..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallealquiler_valormulta() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_valormulta", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Si el detalle es con máquina y aplica tarifa por día, semana o mes según el tipo de periodo definido por el plan, aquí se almacena el valor..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallealquiler_valorperiodo() As String
            Get
                Return ResourceManager.GetString("equ_detallealquiler_valorperiodo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Corresponde al detalle del pago al alquiler, donde se puede desglosar cada unidad pagada y facturada per conceptos de arriendos..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallepagoalquiler_detallepagoalquiler() As String
            Get
                Return ResourceManager.GetString("equ_detallepagoalquiler_detallepagoalquiler", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Código único que identifica el detalle del alquiler. Generdo automaticamente para cada detalle en la base de datos. No puede modificarse..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallepagoalquiler_detallepagoalquiler_codigo() As String
            Get
                Return ResourceManager.GetString("equ_detallepagoalquiler_detallepagoalquiler_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Horometro del equipo en el momento que se entrega/devuelve a satisfacción del cliente..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallepagoalquiler_horometro() As String
            Get
                Return ResourceManager.GetString("equ_detallepagoalquiler_horometro", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a En este campo se puede seleccionar la máquina, por lo tanto se tendrá el serial de la máquina..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallepagoalquiler_id_equipo() As String
            Get
                Return ResourceManager.GetString("equ_detallepagoalquiler_id_equipo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Pago al alquiler al cual pertenece el detalle..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallepagoalquiler_id_pagoalquiler() As String
            Get
                Return ResourceManager.GetString("equ_detallepagoalquiler_id_pagoalquiler", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Valor del producto de alquiler entregado/devuelto en satisfacción por el cliente..
        '''</summary>
        Friend Shared ReadOnly Property equ_detallepagoalquiler_valor() As String
            Get
                Return ResourceManager.GetString("equ_detallepagoalquiler_valor", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Corresponde a la relación entre el atributo y el servicio realizado a determinado equipo.Se utiliza para descargar información mediante los reportes administrativos..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipoatributo_equipoatributo() As String
            Get
                Return ResourceManager.GetString("equ_equipoatributo_equipoatributo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Código de equipo atributo. Este número resulta de la combinación de los tres últimos dígitos de la maquina y la cantidad de servicios prestados asociados al número del cliente al que pertenece dicha Máquina..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipoatributo_equipoatributo_codigo() As String
            Get
                Return ResourceManager.GetString("equ_equipoatributo_equipoatributo_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Este campo se llena cuando se crea el servicio realizado mediante el reporte técnico de diagnóstico..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipoatributo_fecha_ff() As String
            Get
                Return ResourceManager.GetString("equ_equipoatributo_fecha_ff", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Los tipos de servicios corresponden a los atributos y los opciones de atributo a las descripciones de los servicios prestados, estos se crean en sus respectivos catálogos..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipoatributo_id_atributo() As String
            Get
                Return ResourceManager.GetString("equ_equipoatributo_id_atributo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Se escoje el número de asociación de la máquina..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipoatributo_id_documento_ot() As String
            Get
                Return ResourceManager.GetString("equ_equipoatributo_id_documento_ot", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Seleccion del guiencadenae.
        '''</summary>
        Friend Shared ReadOnly Property equ_equipoatributo_id_equipo() As String
            Get
                Return ResourceManager.GetString("equ_equipoatributo_id_equipo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Tipo  de servicio codificado.
        '''</summary>
        Friend Shared ReadOnly Property equ_equipoatributo_id_opcionatributo() As String
            Get
                Return ResourceManager.GetString("equ_equipoatributo_id_opcionatributo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a número del reporte técnico que generó el servicio, asociado a este servicio se registra el cliente, el número de asociación del equipo y la imágen del cliente en el sistema, entre otra información relevante..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipoatributo_id_reportetecnico() As String
            Get
                Return ResourceManager.GetString("equ_equipoatributo_id_reportetecnico", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Corresponde al Valor del equipo a adquirir por negociación con el Proveedor..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_costo() As String
            Get
                Return ResourceManager.GetString("equ_equipo_costo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Corresponde a la codificación con la cual se identificará el equipo negociado, es un número asignado por el Fabricante del Equipo..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_equipo() As String
            Get
                Return ResourceManager.GetString("equ_equipo_equipo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Codigo que identifica el equipo..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_equipo_codigo() As String
            Get
                Return ResourceManager.GetString("equ_equipo_equipo_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Numero del Equipo Padre del cual se desea rastrear su historia de servicios de mantenimiento en intervalos de horas predeterminados por el administrador del Sistema de Información..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_equipo_padre() As String
            Get
                Return ResourceManager.GetString("equ_equipo_equipo_padre", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Número de serie que identifica al Equipo..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_equipo_serial() As String
            Get
                Return ResourceManager.GetString("equ_equipo_equipo_serial", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Numero que identifica al Equipo Padre del cual se desea rastrear su historia de servicios y procedimientos de mantenimiento en intervalos de horas predeterminados por el administrador del Sistema de Información..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_equ_equipo_padre() As String
            Get
                Return ResourceManager.GetString("equ_equipo_equ_equipo_padre", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Indica si el equipo aún existe en el sistema o se ha dado de baja..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_estaactivo() As String
            Get
                Return ResourceManager.GetString("equ_equipo_estaactivo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Fecha en la cual se está ingresando el equipo a REPORTER..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_fechaimportacion_ff() As String
            Get
                Return ResourceManager.GetString("equ_equipo_fechaimportacion_ff", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Fecha de la primera vez que el equipo se puso en marcha..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_fechapuestamarcha_fh() As String
            Get
                Return ResourceManager.GetString("equ_equipo_fechapuestamarcha_fh", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Si el resto de la garantía previo registro de la información en el sistema, no está vigente, sino que se dio por terminada, se ingresa una X en este campo..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_garantiacancelada() As String
            Get
                Return ResourceManager.GetString("equ_equipo_garantiacancelada", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Horas en las cuales está vigente la garantía para que haya coincidencia con la suma del resto de horas de la garantía en el momento del registro del Equipo y las horas de uso posterior, según lo indiquen las bases gráficas del horómetro. Si no tiene garantía por horas le suma uno (1) para pasar a la siguiente condición..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_horasgarantia() As String
            Get
                Return ResourceManager.GetString("equ_equipo_horasgarantia", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Horas registradas por el Horómetro en el momento de efectuar el Registro en el Sistema de información. Se iniciará el Registro del equipo en el Administrador con cero (0) horas, con el paso del tiempo de Operación…..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_horometroactual() As String
            Get
                Return ResourceManager.GetString("equ_equipo_horometroactual", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Se debe asociar el fabricante con el modelo referenciado con el equipo..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_id_catalogo_equipo() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_catalogo_equipo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Centro de costo al cual se debe asignar el equipo..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_id_centroCosto() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_centroCosto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Campo para busqueda de id de equipo..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_id_equipo() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_equipo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Indica el estado en que se encuentra el apartado un equipo a cliente..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_id_estadoequipo() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_estadoequipo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a En este campo se debe seleccionar el sistema al cual corresponde el equipo. Concepto t&eacuteencio dedicado al tema de mantenimiento. Un sistema de equipo agr&uacutepalos componentes o subconjuntos de elementos y funciones relacionadas entre s&iacute;, para cumplir una misi&oacutenespec&iacutefica..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_id_sistema() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_sistema", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Corresponde a la empresa que registra la información y ha elaborado el contrato de servicio de mantenimiento con este nuevo cliente. Ya sea de tipo distribuidor o usuario final..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_id_sucursal() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_sucursal", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Campo para filtrar tercero en la búsqueda de seriales..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_id_tercero() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_tercero", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Persona Jurídica o Natural identificada como barrera de garantía con respecto a la fábrica) que compró el equipo..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_id_tercero_comprador() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_tercero_comprador", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Empresa que es propietaria del taller de servicio donde habitualmente llevan el equipo para servicio..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_id_tercero_servicio() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_tercero_servicio", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a En este campo se debe seleccionar la versión del equipo..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_id_versionequipo() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_versionequipo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Zona a la cual pertenecerá el equipo relacionada en el sistema de información..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_id_zona() As String
            Get
                Return ResourceManager.GetString("equ_equipo_id_zona", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Por lo general es una persona de confianza que pueda actualizar información en el sistema..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_nombrecontacto() As String
            Get
                Return ResourceManager.GetString("equ_equipo_nombrecontacto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Campo libre para que el usuario pueda digitar observaciones de la máquina. BaseDatos: Blob..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_observaciones() As String
            Get
                Return ResourceManager.GetString("equ_equipo_observaciones", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a número de horas de trabajo por día..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_promediohoras() As String
            Get
                Return ResourceManager.GetString("equ_equipo_promediohoras", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Número del Equipo de quien tiene como responsabilidad actualizar información en el sistema..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_telefonocontacto() As String
            Get
                Return ResourceManager.GetString("equ_equipo_telefonocontacto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Corresponde a la dirección donde permanece el Equipo en el momento de registrarlo en el Sistema de Información…..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_ubicacion() As String
            Get
                Return ResourceManager.GetString("equ_equipo_ubicacion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Fecha en al cual se hizo contacto con el Usuario autorizado para recibir Información de la Máquina y finalizó el Proceso de Registro. Se ingresa automáticamente cuando finaliza el proceso de llenado del Formulario con ayuda de la barra de Control del Formulario…..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_ultimalectura_fh() As String
            Get
                Return ResourceManager.GetString("equ_equipo_ultimalectura_fh", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Es la fecha exacta hasta la cual está vigente la garantía del equipo proporcionada por el distribuidor..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_vencimientogarantiadistribuidor_ff() As String
            Get
                Return ResourceManager.GetString("equ_equipo_vencimientogarantiadistribuidor_ff", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Es la fecha exacta hasta la cual está vigente la garantía del equipo proporcionada por Fábrica..
        '''</summary>
        Friend Shared ReadOnly Property equ_equipo_vencimientogarantiafabrica_ff() As String
            Get
                Return ResourceManager.GetString("equ_equipo_vencimientogarantiafabrica_ff", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Indicador del estado en que se encuentra el estado de equipos.
        '''</summary>
        Friend Shared ReadOnly Property equ_estadoequipo_activo() As String
            Get
                Return ResourceManager.GetString("equ_estadoequipo_activo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Estado en que se puede encontrar un equipo..
        '''</summary>
        Friend Shared ReadOnly Property equ_estadoequipo_estadoequipo() As String
            Get
                Return ResourceManager.GetString("equ_estadoequipo_estadoequipo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Código Único diferenciador del estado..
        '''</summary>
        Friend Shared ReadOnly Property equ_estadoequipo_estadoequipo_codigo() As String
            Get
                Return ResourceManager.GetString("equ_estadoequipo_estadoequipo_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Estado actual del préstamo..
        '''</summary>
        Friend Shared ReadOnly Property equ_estadoprestamo_estadoprestamo() As String
            Get
                Return ResourceManager.GetString("equ_estadoprestamo_estadoprestamo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Código del estado, el cual es único, en cada tercero se puede utilizar el mismo código de estado..
        '''</summary>
        Friend Shared ReadOnly Property equ_estadoprestamo_estadoprestamo_codigo() As String
            Get
                Return ResourceManager.GetString("equ_estadoprestamo_estadoprestamo_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Nombre de la falla de los equipos.
        '''</summary>
        Friend Shared ReadOnly Property equ_falla_falla() As String
            Get
                Return ResourceManager.GetString("equ_falla_falla", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Código que identifica a la falla..
        '''</summary>
        Friend Shared ReadOnly Property equ_falla_falla_codigo() As String
            Get
                Return ResourceManager.GetString("equ_falla_falla_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Identificador de la falla..
        '''</summary>
        Friend Shared ReadOnly Property equ_falla_id_falla() As String
            Get
                Return ResourceManager.GetString("equ_falla_id_falla", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Identificador del Tipo de falla..
        '''</summary>
        Friend Shared ReadOnly Property equ_falla_id_tipofalla() As String
            Get
                Return ResourceManager.GetString("equ_falla_id_tipofalla", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Procedimiento a seguir para la solución de dicha falla..
        '''</summary>
        Friend Shared ReadOnly Property equ_falla_procedimiento() As String
            Get
                Return ResourceManager.GetString("equ_falla_procedimiento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Falla asociada a la familia.
        '''</summary>
        Friend Shared ReadOnly Property equ_familia_falla_familia_falla() As String
            Get
                Return ResourceManager.GetString("equ_familia_falla_familia_falla", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Identificador de la falla..
        '''</summary>
        Friend Shared ReadOnly Property equ_familia_falla_id_falla() As String
            Get
                Return ResourceManager.GetString("equ_familia_falla_id_falla", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Identificador de la familia..
        '''</summary>
        Friend Shared ReadOnly Property equ_familia_falla_id_familia() As String
            Get
                Return ResourceManager.GetString("equ_familia_falla_id_familia", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Identificador del atributo..
        '''</summary>
        Friend Shared ReadOnly Property equ_opcionatributo_id_atributo() As String
            Get
                Return ResourceManager.GetString("equ_opcionatributo_id_atributo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Descripción del atributo a elegir..
        '''</summary>
        Friend Shared ReadOnly Property equ_opcionatributo_opcionatributo() As String
            Get
                Return ResourceManager.GetString("equ_opcionatributo_opcionatributo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Código de la opción de atributo, el cual es único y lo debe generar la empresa de quien se carga..
        '''</summary>
        Friend Shared ReadOnly Property equ_opcionatributo_opcionatributo_codigo() As String
            Get
                Return ResourceManager.GetString("equ_opcionatributo_opcionatributo_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Orden a utilizar para ordenamiento..
        '''</summary>
        Friend Shared ReadOnly Property equ_opcionatributo_orden() As String
            Get
                Return ResourceManager.GetString("equ_opcionatributo_orden", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Fecha en la cual se realiza el Servicio Preventivo del Overhaul al Equipo..
        '''</summary>
        Friend Shared ReadOnly Property equ_overhall_fecha_ff() As String
            Get
                Return ResourceManager.GetString("equ_overhall_fecha_ff", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Horas del Equipo que se están asociando al servicio preventivo de Overhaul..
        '''</summary>
        Friend Shared ReadOnly Property equ_overhall_horometro() As String
            Get
                Return ResourceManager.GetString("equ_overhall_horometro", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Número de la orden de trabajo generada..
        '''</summary>
        Friend Shared ReadOnly Property equ_overhall_id_documento_ot() As String
            Get
                Return ResourceManager.GetString("equ_overhall_id_documento_ot", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Serial del equipo..
        '''</summary>
        Friend Shared ReadOnly Property equ_overhall_id_equipo() As String
            Get
                Return ResourceManager.GetString("equ_overhall_id_equipo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Número del servicio preventivo del Overhaul..
        '''</summary>
        Friend Shared ReadOnly Property equ_overhall_overhall() As String
            Get
                Return ResourceManager.GetString("equ_overhall_overhall", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Código del servicio preventivo de Overhaul. Se diligencia automáticamente de acuerdo con el último consecutivo..
        '''</summary>
        Friend Shared ReadOnly Property equ_overhall_overhall_codigo() As String
            Get
                Return ResourceManager.GetString("equ_overhall_overhall_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Fecha en la cual se debe realizar el pago a la sucursal de tercero que esta prestando el servicio..
        '''</summary>
        Friend Shared ReadOnly Property equ_pagoalquiler_fechaesperadapago_ff() As String
            Get
                Return ResourceManager.GetString("equ_pagoalquiler_fechaesperadapago_ff", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Fecha estimada para el pago a un tercero cuando se subcontrata una cadena o del alquiler realizado por un cliente..
        '''</summary>
        Friend Shared ReadOnly Property equ_pagoalquiler_fecha_factura_ff() As String
            Get
                Return ResourceManager.GetString("equ_pagoalquiler_fecha_factura_ff", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Alquiler al cual pertenece el pago..
        '''</summary>
        Friend Shared ReadOnly Property equ_pagoalquiler_id_alquiler() As String
            Get
                Return ResourceManager.GetString("equ_pagoalquiler_id_alquiler", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Número de la factura cuando se paga a un tercero en una subcontratación..
        '''</summary>
        Friend Shared ReadOnly Property equ_pagoalquiler_numerofactura() As String
            Get
                Return ResourceManager.GetString("equ_pagoalquiler_numerofactura", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Corresponde al pago del alquiler facturado a determinado cliente. Para el caso del alquiler de equipos, se desglosa lo entregado al cliente por cada día de arriendo..
        '''</summary>
        Friend Shared ReadOnly Property equ_pagoalquiler_pagoalquiler() As String
            Get
                Return ResourceManager.GetString("equ_pagoalquiler_pagoalquiler", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Código que identifica el pago de un alquiler. Se genera por la conjunción del código del alquiler.Y#PAG#.. la secuencia numérica empezará con el primer dígito 000001 al cual se le incrementa un valor hasta 999999..
        '''</summary>
        Friend Shared ReadOnly Property equ_pagoalquiler_pagoalquiler_codigo() As String
            Get
                Return ResourceManager.GetString("equ_pagoalquiler_pagoalquiler_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Valor total a facturar al cliente con el desglose de todos los items de alquiler prestados a determinado cliente. Se utiliza para registrar un pago o facturación de un alquiler  de tercero en una subcontratación..
        '''</summary>
        Friend Shared ReadOnly Property equ_pagoalquiler_valorfacturado() As String
            Get
                Return ResourceManager.GetString("equ_pagoalquiler_valorfacturado", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Valor por cobrar al cliente con el desglose de todos los items de alquiler prestados a determinado cliente. Se utiliza cuando se contrata un servicio con un tercero por intermedio del sistema y se recibe la factura..
        '''</summary>
        Friend Shared ReadOnly Property equ_pagoalquiler_valorporcobrar() As String
            Get
                Return ResourceManager.GetString("equ_pagoalquiler_valorporcobrar", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Valor por dia del equipo arrendado..
        '''</summary>
        Friend Shared ReadOnly Property equ_prestamo_equipo_fechadevolucion_ff() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_equipo_fechadevolucion_ff", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Es el identificador del equipo que se va a asociar a la tabla de detalle del préstamo de equipo..
        '''</summary>
        Friend Shared ReadOnly Property equ_prestamo_equipo_id_equipo() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_equipo_id_equipo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Identificador del préstamo asociado..
        '''</summary>
        Friend Shared ReadOnly Property equ_prestamo_equipo_id_prestamo() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_equipo_id_prestamo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Identificador de la tabla de detalle del préstamo de equipo..
        '''</summary>
        Friend Shared ReadOnly Property equ_prestamo_equipo_prestamo_equipo() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_equipo_prestamo_equipo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Fecha en la cual se acuerda entregar la cantidad despachada a prestamo..
        '''</summary>
        Friend Shared ReadOnly Property equ_prestamo_fechacompromiso_ff() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_fechacompromiso_ff", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Fecha en la cual se efectuó la devolución del producto despachado por intercambio..
        '''</summary>
        Friend Shared ReadOnly Property equ_prestamo_fechadevolucion_ff() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_fechadevolucion_ff", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Fecha en la cual se efectuó el despacho del Prestamo. Se toma al momento de Aplicar el Documento.(Ejemplo: 20-1000)..
        '''</summary>
        Friend Shared ReadOnly Property equ_prestamo_fechaprestamo_ff() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_fechaprestamo_ff", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Indica el estado del prestamo..
        '''</summary>
        Friend Shared ReadOnly Property equ_prestamo_id_estadoprestamo() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_id_estadoprestamo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Identificador del usuario que entrego el prestamo..
        '''</summary>
        Friend Shared ReadOnly Property equ_prestamo_id_usuario_entrego() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_id_usuario_entrego", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Observaciones u otras anotaciones relacionadas con el Préstamo..
        '''</summary>
        Friend Shared ReadOnly Property equ_prestamo_notas() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_notas", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Detalle concreto (material, modelo, marca, medidas y especificaciones))entre otros. Del tipo de producto a prestar por intercambio..
        '''</summary>
        Friend Shared ReadOnly Property equ_prestamo_prestamo() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_prestamo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Código único que identifica el despacho del Prestamo. Generado automaticamente como identificador único en la Base de Datos. No puede modificarse.(Ejemplo: PR-1000)..
        '''</summary>
        Friend Shared ReadOnly Property equ_prestamo_prestamo_codigo() As String
            Get
                Return ResourceManager.GetString("equ_prestamo_prestamo_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Letra que identifica al atributo.
        '''</summary>
        Friend Shared ReadOnly Property equ_tipoatributo_prefijocontrol() As String
            Get
                Return ResourceManager.GetString("equ_tipoatributo_prefijocontrol", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a tipo de medida.
        '''</summary>
        Friend Shared ReadOnly Property equ_tipoatributo_tipoatributo() As String
            Get
                Return ResourceManager.GetString("equ_tipoatributo_tipoatributo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Código del atributo, el cual es único y lo debe generar la empresa de quien se carga..
        '''</summary>
        Friend Shared ReadOnly Property equ_tipoatributo_tipoatributo_codigo() As String
            Get
                Return ResourceManager.GetString("equ_tipoatributo_tipoatributo_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Tipo de Falla..
        '''</summary>
        Friend Shared ReadOnly Property equ_tipofalla_tipofalla() As String
            Get
                Return ResourceManager.GetString("equ_tipofalla_tipofalla", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Codigo que identifica el tipo de falla..
        '''</summary>
        Friend Shared ReadOnly Property equ_tipofalla_tipofalla_codigo() As String
            Get
                Return ResourceManager.GetString("equ_tipofalla_tipofalla_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Al seleccionar Si indica que el registro tiene soporte adicional..
        '''</summary>
        Friend Shared ReadOnly Property equ_trazabilidad_essoporte() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_essoporte", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Fecha en la cual sucede el Evento..
        '''</summary>
        Friend Shared ReadOnly Property equ_trazabilidad_fecha_ff() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_fecha_ff", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Valor del Horómetro al momento de la ocurrencia del Evento..
        '''</summary>
        Friend Shared ReadOnly Property equ_trazabilidad_horometro() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_horometro", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Alquiler especifico..
        '''</summary>
        Friend Shared ReadOnly Property equ_trazabilidad_id_alquiler() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_id_alquiler", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Número de Asociación del Equipo a registrar..
        '''</summary>
        Friend Shared ReadOnly Property equ_trazabilidad_id_equipo() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_id_equipo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Número de Asociación del Equipo Padre en el que se registrará en la Historia Clinica..
        '''</summary>
        Friend Shared ReadOnly Property equ_trazabilidad_id_equipo_padre() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_id_equipo_padre", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Número de Identificación del Evento.
        '''</summary>
        Friend Shared ReadOnly Property equ_trazabilidad_id_evento() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_id_evento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Numero de Prestamo asociado al momento de prestamo del equipo..
        '''</summary>
        Friend Shared ReadOnly Property equ_trazabilidad_id_prestamo() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_id_prestamo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Número de Reporte Técnico asociado al  momento diagnostico del equipo..
        '''</summary>
        Friend Shared ReadOnly Property equ_trazabilidad_id_reportetecnico() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_id_reportetecnico", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Número de la Sucursal asociada para despachar como del Préstamo..
        '''</summary>
        Friend Shared ReadOnly Property equ_trazabilidad_id_sucursal() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_id_sucursal", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Número de identificación del Tercero.
        '''</summary>
        Friend Shared ReadOnly Property equ_trazabilidad_id_tercero() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_id_tercero", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Tareas, ajustes, diligencias que se realizó en el equipo y se quiere memorizar para la posterior filtración del administrador del sistema de Información..
        '''</summary>
        Friend Shared ReadOnly Property equ_trazabilidad_trazabilidad() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_trazabilidad", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Código del tipo de evento, es un codigo único que identifica la trazabilidad, solo puede crearse una vez, pero puede editarse a necesidad del usuario..
        '''</summary>
        Friend Shared ReadOnly Property equ_trazabilidad_trazabilidad_codigo() As String
            Get
                Return ResourceManager.GetString("equ_trazabilidad_trazabilidad_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Cantidad a solicitar..
        '''</summary>
        Friend Shared ReadOnly Property gas_detallegasto_cantidad() As String
            Get
                Return ResourceManager.GetString("gas_detallegasto_cantidad", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Detalle del gasto a crear..
        '''</summary>
        Friend Shared ReadOnly Property gas_detallegasto_detallegasto() As String
            Get
                Return ResourceManager.GetString("gas_detallegasto_detallegasto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Numero de detalle..
        '''</summary>
        Friend Shared ReadOnly Property gas_detallegasto_detallegasto_codigo() As String
            Get
                Return ResourceManager.GetString("gas_detallegasto_detallegasto_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Día, Mes y año plasmado en el Gasto..
        '''</summary>
        Friend Shared ReadOnly Property gas_detallegasto_fecha_ff() As String
            Get
                Return ResourceManager.GetString("gas_detallegasto_fecha_ff", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property gas_detallegasto_id_catalogo() As String
            Get
                Return ResourceManager.GetString("gas_detallegasto_id_catalogo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property gas_detallegasto_id_gasto() As String
            Get
                Return ResourceManager.GetString("gas_detallegasto_id_gasto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property gas_detallegasto_valor() As String
            Get
                Return ResourceManager.GetString("gas_detallegasto_valor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property gas_documento_ot_detallegasto_documento_ot_detallegasto() As String
            Get
                Return ResourceManager.GetString("gas_documento_ot_detallegasto_documento_ot_detallegasto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property gas_documento_ot_detallegasto_id_detallegasto() As String
            Get
                Return ResourceManager.GetString("gas_documento_ot_detallegasto_id_detallegasto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property gas_documento_ot_detallegasto_id_documento_ot() As String
            Get
                Return ResourceManager.GetString("gas_documento_ot_detallegasto_id_documento_ot", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property gas_documento_ot_detallegasto_id_itemdocumento() As String
            Get
                Return ResourceManager.GetString("gas_documento_ot_detallegasto_id_itemdocumento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Concepto del gasto realizado..
        '''</summary>
        Friend Shared ReadOnly Property gas_gasto_concepto() As String
            Get
                Return ResourceManager.GetString("gas_gasto_concepto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Valor consignado por la empresa..
        '''</summary>
        Friend Shared ReadOnly Property gas_gasto_consignado() As String
            Get
                Return ResourceManager.GetString("gas_gasto_consignado", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Cantidad de dias que a pasado desde la fecha de facturación del Gasto hasta la Fecha actual..
        '''</summary>
        Friend Shared ReadOnly Property gas_gasto_dias() As String
            Get
                Return ResourceManager.GetString("gas_gasto_dias", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Día, Mes y año plasmado en el Gasto..
        '''</summary>
        Friend Shared ReadOnly Property gas_gasto_fecha_ff() As String
            Get
                Return ResourceManager.GetString("gas_gasto_fecha_ff", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Breve descripcion del Gasto a crear..
        '''</summary>
        Friend Shared ReadOnly Property gas_gasto_gasto() As String
            Get
                Return ResourceManager.GetString("gas_gasto_gasto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Codigo que identifica el gasto..
        '''</summary>
        Friend Shared ReadOnly Property gas_gasto_gasto_codigo() As String
            Get
                Return ResourceManager.GetString("gas_gasto_gasto_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Numero de identificación del estado del gasto..
        '''</summary>
        Friend Shared ReadOnly Property gas_gasto_id_estadotipodocumento() As String
            Get
                Return ResourceManager.GetString("gas_gasto_id_estadotipodocumento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Tipo de gasto al cual pertenece el gasto..
        '''</summary>
        Friend Shared ReadOnly Property gas_gasto_id_tipogasto() As String
            Get
                Return ResourceManager.GetString("gas_gasto_id_tipogasto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Identifica aquel usuario que aprobó el gasto..
        '''</summary>
        Friend Shared ReadOnly Property gas_gasto_id_usuario_aprobo() As String
            Get
                Return ResourceManager.GetString("gas_gasto_id_usuario_aprobo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Identifica quien solicitó el gasto..
        '''</summary>
        Friend Shared ReadOnly Property gas_gasto_id_usuario_solicitante() As String
            Get
                Return ResourceManager.GetString("gas_gasto_id_usuario_solicitante", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Numero de identificación del gasto..
        '''</summary>
        Friend Shared ReadOnly Property gas_gasto_numero() As String
            Get
                Return ResourceManager.GetString("gas_gasto_numero", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Valor del gasto..
        '''</summary>
        Friend Shared ReadOnly Property gas_gasto_valor() As String
            Get
                Return ResourceManager.GetString("gas_gasto_valor", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Tipo de gasto que se va a crear: Exterior, Packing, Kilometraje, MTTO, Hoteles, Caja Menor, Nomina ETC..
        '''</summary>
        Friend Shared ReadOnly Property gas_tipogasto_tipogasto() As String
            Get
                Return ResourceManager.GetString("gas_tipogasto_tipogasto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Codigo del Tipo Gasto.Debe ser único e irrepetible..
        '''</summary>
        Friend Shared ReadOnly Property gas_tipogasto_tipogasto_codigo() As String
            Get
                Return ResourceManager.GetString("gas_tipogasto_tipogasto_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Titulo del Grado de Accesos..
        '''</summary>
        Friend Shared ReadOnly Property gen_accesossamm_accesossamm() As String
            Get
                Return ResourceManager.GetString("gen_accesossamm_accesossamm", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Codigo que identifica el Grado de Accesos..
        '''</summary>
        Friend Shared ReadOnly Property gen_accesossamm_accesossamm_codigo() As String
            Get
                Return ResourceManager.GetString("gen_accesossamm_accesossamm_codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Corresponde a la Dirección direccionamiento por el cual circula el acceso al sistema..
        '''</summary>
        Friend Shared ReadOnly Property gen_accesossamm_direccionip() As String
            Get
                Return ResourceManager.GetString("gen_accesossamm_direccionip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property gen_accesossamm_edita() As String
            Get
                Return ResourceManager.GetString("gen_accesossamm_edita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property gen_accesossamm_eshijo() As String
            Get
                Return ResourceManager.GetString("gen_accesossamm_eshijo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property gen_accesossamm_essalida() As String
            Get
                Return ResourceManager.GetString("gen_accesossamm_essalida", resourceCulture)
            End Get
        End Property
        
    End Class
End Namespace
