' Client proxy for the "invMina" SOAP service, exposing a single operation, f_dtt_datos, that
' sends a string array and a string and returns a DataTable. The call is available both blocking
' and event-based asynchronous. The endpoint comes from application settings. The shadowed Url and
' UseDefaultCredentials properties share a flag, so that default credentials switched on for a
' localhost endpoint are switched off again when the endpoint moves elsewhere, unless the caller
' set them.
Option Strict On
Option Explicit On


Namespace sw_invMina
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="invMinaSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class invMina
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback created on the first async call and reused for later ones.
        ''' </summary>
        Private f_dtt_datosOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller sets UseDefaultCredentials, or when the starting URL is not local;
        ''' while False, the Url setter may reset the credentials.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' The setting is assigned through the shadowed Url property, so the credential rule
            ' below applies from the start.
            Me.Url = My.MySettings.Default.website_sw_invMina_invMina
            ' Local means host "localhost" on port 1024 or above: port 8080 counts, port 80 does
            ' not.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are turned off only on a change from a local to a non-local
                ' URL when nobody set them explicitly.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Marking the choice explicit keeps later Url changes from overriding it.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event f_dtt_datosCompleted As f_dtt_datosCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/f_dtt_datos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function f_dtt_datos(ByVal p_str_referencia() As String, ByVal p_str_plantillas As String) As System.Data.DataTable
            ' The arguments go in the order of the SOAP parameters. The first result element is
            ' cast to DataTable, and the cast throws if it holds another type.
            Dim results() As Object = Me.Invoke("f_dtt_datos", New Object() {p_str_referencia, p_str_plantillas})
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        '''<remarks/>
        Public Overloads Sub f_dtt_datosAsync(ByVal p_str_referencia() As String, ByVal p_str_plantillas As String)
            Me.f_dtt_datosAsync(p_str_referencia, p_str_plantillas, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub f_dtt_datosAsync(ByVal p_str_referencia() As String, ByVal p_str_plantillas As String, ByVal userState As Object)
            If (Me.f_dtt_datosOperationCompleted Is Nothing) Then
                Me.f_dtt_datosOperationCompleted = AddressOf Me.Onf_dtt_datosOperationCompleted
            End If
            ' Completion is reported through the cached callback, carrying userState so concurrent
            ' calls can be told apart.
            Me.InvokeAsync("f_dtt_datos", New Object() {p_str_referencia, p_str_plantillas}, Me.f_dtt_datosOperationCompleted, userState)
        End Sub
        
        Private Sub Onf_dtt_datosOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the completed result is discarded.
            If (Not (Me.f_dtt_datosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent f_dtt_datosCompleted(Me, New f_dtt_datosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending call that was started with the same userState.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' A null or empty URL counts as not local; a relative or malformed URL makes the Uri
        ''' constructor throw.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class f_dtt_datosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Results arrive as the raw object array, unpacked only when Result is read.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Data.DataTable
            Get
                ' Reading Result after a failed or cancelled call throws instead of returning a
                ' table.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataTable)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub f_dtt_datosCompletedEventHandler(ByVal sender As Object, ByVal e As f_dtt_datosCompletedEventArgs)
    
End Namespace
