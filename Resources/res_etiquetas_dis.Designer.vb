Option Strict On
Option Explicit On

Imports System


'''<summary>
'''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Public Class res_etiquetas_dis
    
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
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_etiquetas_dis", GetType(res_etiquetas_dis).Assembly)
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
    
    Public Shared ReadOnly Property afecta() As String
        Get
            Return ResourceManager.GetString("afecta", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property afectaCliente() As String
        Get
            Return ResourceManager.GetString("afectaCliente", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cliente() As String
        Get
            Return ResourceManager.GetString("cliente", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cruceEvento() As String
        Get
            Return ResourceManager.GetString("cruceEvento", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property diaHora() As String
        Get
            Return ResourceManager.GetString("diaHora", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property editaEvento() As String
        Get
            Return ResourceManager.GetString("editaEvento", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property estatusEvento() As String
        Get
            Return ResourceManager.GetString("estatusEvento", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property eventosAbiertos() As String
        Get
            Return ResourceManager.GetString("eventosAbiertos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property eventoTipo() As String
        Get
            Return ResourceManager.GetString("eventoTipo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fechaEstado() As String
        Get
            Return ResourceManager.GetString("fechaEstado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fechaHoraEstimada() As String
        Get
            Return ResourceManager.GetString("fechaHoraEstimada", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fechaHoraFin() As String
        Get
            Return ResourceManager.GetString("fechaHoraFin", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fechaIncorrecta() As String
        Get
            Return ResourceManager.GetString("fechaIncorrecta", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fechaInicio() As String
        Get
            Return ResourceManager.GetString("fechaInicio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property finTurno() As String
        Get
            Return ResourceManager.GetString("finTurno", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property horometroAnterior() As String
        Get
            Return ResourceManager.GetString("horometroAnterior", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property horometroSiguiente() As String
        Get
            Return ResourceManager.GetString("horometroSiguiente", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property iniciaTurno() As String
        Get
            Return ResourceManager.GetString("iniciaTurno", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property mensajeTaxonomia() As String
        Get
            Return ResourceManager.GetString("mensajeTaxonomia", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property noObra() As String
        Get
            Return ResourceManager.GetString("noObra", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property noProgramado() As String
        Get
            Return ResourceManager.GetString("noProgramado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property nuevoEvento() As String
        Get
            Return ResourceManager.GetString("nuevoEvento", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property nulo() As String
        Get
            Return ResourceManager.GetString("nulo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property pop_historicoEstatus() As String
        Get
            Return ResourceManager.GetString("pop_historicoEstatus", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property pop_taxonomia() As String
        Get
            Return ResourceManager.GetString("pop_taxonomia", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property produccion() As String
        Get
            Return ResourceManager.GetString("produccion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property programado() As String
        Get
            Return ResourceManager.GetString("programado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property registrarEvento() As String
        Get
            Return ResourceManager.GetString("registrarEvento", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property registrarTurno() As String
        Get
            Return ResourceManager.GetString("registrarTurno", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property representante() As String
        Get
            Return ResourceManager.GetString("representante", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property toolHistorico() As String
        Get
            Return ResourceManager.GetString("toolHistorico", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property turnos() As String
        Get
            Return ResourceManager.GetString("turnos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property valorMaximo() As String
        Get
            Return ResourceManager.GetString("valorMaximo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property valorMinimo() As String
        Get
            Return ResourceManager.GetString("valorMinimo", resourceCulture)
        End Get
    End Property
End Class
