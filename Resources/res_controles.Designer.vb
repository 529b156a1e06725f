Option Strict On
Option Explicit On

Imports System


'''<summary>
'''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Public Class res_controles
    
    Private Shared resourceMan As Global.System.Resources.ResourceManager
    
    Private Shared resourceCulture As Global.System.Globalization.CultureInfo
    
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
    Friend Sub New()
        MyBase.New
    End Sub
    
    '''<summary>
    '''  Devuelve la instancia de ResourceManager almacenada en caché utilizada por esta clase.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_controles", GetType(res_controles).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property
    
    '''<summary>
    '''  Invalida la propiedad CurrentUICulture del subproceso actual para todas las
    '''  búsquedas de recursos mediante esta clase de recurso fuertemente tipado.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property
    
    Public Shared ReadOnly Property a() As String
        Get
            Return ResourceManager.GetString("a", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property abierto() As String
        Get
            Return ResourceManager.GetString("abierto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property aceptar() As String
        Get
            Return ResourceManager.GetString("aceptar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property actualizar() As String
        Get
            Return ResourceManager.GetString("actualizar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property adicion() As String
        Get
            Return ResourceManager.GetString("adicion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property agregar() As String
        Get
            Return ResourceManager.GetString("agregar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property alquiler() As String
        Get
            Return ResourceManager.GetString("alquiler", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property asesorComercial() As String
        Get
            Return ResourceManager.GetString("asesorComercial", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ayuda() As String
        Get
            Return ResourceManager.GetString("ayuda", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ayuda_especifica() As String
        Get
            Return ResourceManager.GetString("ayuda_especifica", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ayuda_especificano() As String
        Get
            Return ResourceManager.GetString("ayuda_especificano", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property barras() As String
        Get
            Return ResourceManager.GetString("barras", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property buscar() As String
        Get
            Return ResourceManager.GetString("buscar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property buscarDocumentos() As String
        Get
            Return ResourceManager.GetString("buscarDocumentos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property buscarOT() As String
        Get
            Return ResourceManager.GetString("buscarOT", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property buscarReportes() As String
        Get
            Return ResourceManager.GetString("buscarReportes", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cancelado() As String
        Get
            Return ResourceManager.GetString("cancelado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property capacidad() As String
        Get
            Return ResourceManager.GetString("capacidad", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cargarAot() As String
        Get
            Return ResourceManager.GetString("cargarAot", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property catalogo() As String
        Get
            Return ResourceManager.GetString("catalogo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cerrado() As String
        Get
            Return ResourceManager.GetString("cerrado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cerrarDocumentos() As String
        Get
            Return ResourceManager.GetString("cerrarDocumentos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property CheckOtPadre() As String
        Get
            Return ResourceManager.GetString("CheckOtPadre", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cicloTempario() As String
        Get
            Return ResourceManager.GetString("cicloTempario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cliente() As String
        Get
            Return ResourceManager.GetString("cliente", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property columnas() As String
        Get
            Return ResourceManager.GetString("columnas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property confirmarCambio() As String
        Get
            Return ResourceManager.GetString("confirmarCambio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property confirmarCambioEstado() As String
        Get
            Return ResourceManager.GetString("confirmarCambioEstado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property conGarantia() As String
        Get
            Return ResourceManager.GetString("conGarantia", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property conSinGarantia() As String
        Get
            Return ResourceManager.GetString("conSinGarantia", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property contactosCliente() As String
        Get
            Return ResourceManager.GetString("contactosCliente", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property contactosDocumento() As String
        Get
            Return ResourceManager.GetString("contactosDocumento", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property contactosProveedor() As String
        Get
            Return ResourceManager.GetString("contactosProveedor", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property contactosSucursal() As String
        Get
            Return ResourceManager.GetString("contactosSucursal", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property contrato() As String
        Get
            Return ResourceManager.GetString("contrato", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property coordinadorServicio() As String
        Get
            Return ResourceManager.GetString("coordinadorServicio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cotizacion() As String
        Get
            Return ResourceManager.GetString("cotizacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property crearAlquiler() As String
        Get
            Return ResourceManager.GetString("crearAlquiler", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property descargar() As String
        Get
            Return ResourceManager.GetString("descargar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property descargarConId() As String
        Get
            Return ResourceManager.GetString("descargarConId", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property desde() As String
        Get
            Return ResourceManager.GetString("desde", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property detalleResultados() As String
        Get
            Return ResourceManager.GetString("detalleResultados", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property documentos() As String
        Get
            Return ResourceManager.GetString("documentos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property duracionIndependiente() As String
        Get
            Return ResourceManager.GetString("duracionIndependiente", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property edicion() As String
        Get
            Return ResourceManager.GetString("edicion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property editar() As String
        Get
            Return ResourceManager.GetString("editar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ejecutadoAPlaneado() As String
        Get
            Return ResourceManager.GetString("ejecutadoAPlaneado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property eliminacion() As String
        Get
            Return ResourceManager.GetString("eliminacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property eliminado() As String
        Get
            Return ResourceManager.GetString("eliminado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property eliminar() As String
        Get
            Return ResourceManager.GetString("eliminar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property empresas() As String
        Get
            Return ResourceManager.GetString("empresas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property exportar() As String
        Get
            Return ResourceManager.GetString("exportar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property exportarExel() As String
        Get
            Return ResourceManager.GetString("exportarExel", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fechaLimiteIndependiente() As String
        Get
            Return ResourceManager.GetString("fechaLimiteIndependiente", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property general() As String
        Get
            Return ResourceManager.GetString("general", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property generarContraseña() As String
        Get
            Return ResourceManager.GetString("generarContraseña", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property generarOT() As String
        Get
            Return ResourceManager.GetString("generarOT", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property generarPreliquidacion() As String
        Get
            Return ResourceManager.GetString("generarPreliquidacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property generarRequisicion() As String
        Get
            Return ResourceManager.GetString("generarRequisicion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property girar() As String
        Get
            Return ResourceManager.GetString("girar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property guardar() As String
        Get
            Return ResourceManager.GetString("guardar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property hora() As String
        Get
            Return ResourceManager.GetString("hora", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property horometroExacto() As String
        Get
            Return ResourceManager.GetString("horometroExacto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property horometroTempario() As String
        Get
            Return ResourceManager.GetString("horometroTempario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property importar() As String
        Get
            Return ResourceManager.GetString("importar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property imprimir() As String
        Get
            Return ResourceManager.GetString("imprimir", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property informacion() As String
        Get
            Return ResourceManager.GetString("informacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property limpiar() As String
        Get
            Return ResourceManager.GetString("limpiar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lineas() As String
        Get
            Return ResourceManager.GetString("lineas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property mensual() As String
        Get
            Return ResourceManager.GetString("mensual", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property mobile() As String
        Get
            Return ResourceManager.GetString("mobile", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property modificado() As String
        Get
            Return ResourceManager.GetString("modificado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property noActividades() As String
        Get
            Return ResourceManager.GetString("noActividades", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property noCargarItems() As String
        Get
            Return ResourceManager.GetString("noCargarItems", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property noExiste() As String
        Get
            Return ResourceManager.GetString("noExiste", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property noReplica() As String
        Get
            Return ResourceManager.GetString("noReplica", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property noResultados() As String
        Get
            Return ResourceManager.GetString("noResultados", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property nuevo() As String
        Get
            Return ResourceManager.GetString("nuevo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property obligatorio() As String
        Get
            Return ResourceManager.GetString("obligatorio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ocultar() As String
        Get
            Return ResourceManager.GetString("ocultar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property otros() As String
        Get
            Return ResourceManager.GetString("otros", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ots() As String
        Get
            Return ResourceManager.GetString("ots", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property parametros() As String
        Get
            Return ResourceManager.GetString("parametros", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property periodo() As String
        Get
            Return ResourceManager.GetString("periodo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property pie() As String
        Get
            Return ResourceManager.GetString("pie", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property planeadoAEjecutado() As String
        Get
            Return ResourceManager.GetString("planeadoAEjecutado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property planeadoAPlaneado() As String
        Get
            Return ResourceManager.GetString("planeadoAPlaneado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property plantilla1() As String
        Get
            Return ResourceManager.GetString("plantilla1", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property plantilla2() As String
        Get
            Return ResourceManager.GetString("plantilla2", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property plantilla3() As String
        Get
            Return ResourceManager.GetString("plantilla3", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property proveedor() As String
        Get
            Return ResourceManager.GetString("proveedor", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property recordarContrasena() As String
        Get
            Return ResourceManager.GetString("recordarContrasena", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property rep_columnas() As String
        Get
            Return ResourceManager.GetString("rep_columnas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property resBusqueda() As String
        Get
            Return ResourceManager.GetString("resBusqueda", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property resultados() As String
        Get
            Return ResourceManager.GetString("resultados", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property seguirIntentando() As String
        Get
            Return ResourceManager.GetString("seguirIntentando", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property seguridad() As String
        Get
            Return ResourceManager.GetString("seguridad", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property seleccionarTODO() As String
        Get
            Return ResourceManager.GetString("seleccionarTODO", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property seleccione() As String
        Get
            Return ResourceManager.GetString("seleccione", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property seleccioneLista() As String
        Get
            Return ResourceManager.GetString("seleccioneLista", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property semanal() As String
        Get
            Return ResourceManager.GetString("semanal", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property sesionesActivas() As String
        Get
            Return ResourceManager.GetString("sesionesActivas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property sinGarantia() As String
        Get
            Return ResourceManager.GetString("sinGarantia", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property soloSugeridos() As String
        Get
            Return ResourceManager.GetString("soloSugeridos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property sombrear() As String
        Get
            Return ResourceManager.GetString("sombrear", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property sucursal() As String
        Get
            Return ResourceManager.GetString("sucursal", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property sucursales() As String
        Get
            Return ResourceManager.GetString("sucursales", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property sugerido() As String
        Get
            Return ResourceManager.GetString("sugerido", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tecnicosProgramados() As String
        Get
            Return ResourceManager.GetString("tecnicosProgramados", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tempario() As String
        Get
            Return ResourceManager.GetString("tempario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property terceroTransportador() As String
        Get
            Return ResourceManager.GetString("terceroTransportador", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property todos() As String
        Get
            Return ResourceManager.GetString("todos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ultimoMantenimiento() As String
        Get
            Return ResourceManager.GetString("ultimoMantenimiento", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property usuarioRecibe() As String
        Get
            Return ResourceManager.GetString("usuarioRecibe", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property verLog() As String
        Get
            Return ResourceManager.GetString("verLog", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property verTodasFamilias() As String
        Get
            Return ResourceManager.GetString("verTodasFamilias", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property zonas() As String
        Get
            Return ResourceManager.GetString("zonas", resourceCulture)
        End Get
    End Property
End Class
