' Client proxy for a SOAP service whose endpoint address comes from application settings, exposing
' six operations: four send a single practicecode string, two send report values, and each returns
' one string. Each operation has a blocking function that calls Invoke and casts the first
' returned element to String, plus two Async overloads that call InvokeAsync with a callback
' created once and then reused. When an asynchronous call finishes, that callback copies the
' InvokeCompletedEventArgs into an operation-specific args class and raises the matching event;
' the event's Result property rethrows any failure before it returns the string. The shadowed Url
' and UseDefaultCredentials properties share one flag, so default credentials that were switched
' on for a localhost endpoint are dropped when the URL moves elsewhere, unless a caller set them
' explicitly.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace IMQAService
    
    ''' <summary>
    ''' The binding attribute gives the SOAP binding name and XML namespace that every operation
    ''' below uses. The base SoapHttpClientProtocol does the serialization and the HTTP transport.
    ''' One instance can serve both the blocking and the asynchronous calls.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.36373"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="IMKeyDeliveryServiceSoap", [Namespace]:="http://keydelivery.example/imkeydelivery")>  _
    Public Class IMKeyDeliveryService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for the asynchronous GPG key call, left Nothing until the first
        ''' Async call and then kept for the life of the instance; the five fields below follow the
        ''' same pattern for their own operations.
        ''' </summary>
        Private ReturnGPGPrivateKeyOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReturnPassphraseOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReturnGUIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReturnSFTPPrivateKeyOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReportPatchResultOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReportInstallResultOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller, or the constructor for a non-local URL, has decided the credentials
        ''' setting; the Url setter reads it to decide whether moving away from a localhost endpoint
        ''' should turn default credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The endpoint comes from the application settings, and assigning it goes through the
        ''' shadowed Url setter, not the base property.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.EvmeriaMedicalIM1Patch_IMQAService_IMKeyDeliveryService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the shadowed property, which sets the explicit flag
                ' to true, so the next line must come after it to mark the choice as automatic.
                ' Swapping the two lines would stop a later Url change from clearing the
                ' credentials.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint the credentials setting is treated as already decided,
                ' so later Url changes never touch it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that changing the endpoint can undo the automatic localhost
        ''' credentials choice made in the constructor.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes the base property directly so that the explicit flag stays
                    ' false.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that any assignment, even one repeating the current value,
        ''' marks the credentials choice as explicit and protects it from the Url setter.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised on the thread chosen by the base InvokeAsync machinery, normally the
        ''' synchronization context captured when the Async call started. The five events below are
        ''' raised the same way for their own operations.
        ''' </summary>
        Public Event ReturnGPGPrivateKeyCompleted As ReturnGPGPrivateKeyCompletedEventHandler
        
        Public Event ReturnPassphraseCompleted As ReturnPassphraseCompletedEventHandler
        
        Public Event ReturnGUIDCompleted As ReturnGUIDCompletedEventHandler
        
        Public Event ReturnSFTPPrivateKeyCompleted As ReturnSFTPPrivateKeyCompletedEventHandler
        
        Public Event ReportPatchResultCompleted As ReportPatchResultCompletedEventHandler
        
        Public Event ReportInstallResultCompleted As ReportInstallResultCompletedEventHandler
        
        ''' <summary>
        ''' The SOAP action and the Literal/Wrapped style determine the request envelope, so the
        ''' element names must match what the service expects. Invoke finds this attribute through
        ''' the method whose name it is given, so renaming the method without changing the string
        ''' breaks the call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://keydelivery.example/imkeydelivery/ReturnGPGPrivateKey", RequestNamespace:="http://keydelivery.example/imkeydelivery", ResponseNamespace:="http://keydelivery.example/imkeydelivery", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnGPGPrivateKey(ByVal practicecode As String) As String
            ' Invoke blocks until the response arrives and throws on a SOAP fault or a transport
            ' failure. The object array must list arguments in the same order as this method's
            ' parameters.
            Dim results() As Object = Me.Invoke("ReturnGPGPrivateKey", New Object() {practicecode})
            ' The first element holds the wrapped return value. With Option Strict Off, the CType
            ' turns a missing value into Nothing instead of failing here.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so this call cannot be told apart from others with the same
        ''' null state when cancelling.
        ''' </summary>
        Public Overloads Sub ReturnGPGPrivateKeyAsync(ByVal practicecode As String)
            Me.ReturnGPGPrivateKeyAsync(practicecode, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState travels with the call and comes back in the event args; CancelAsync uses it to
        ''' pick which pending call to cancel.
        ''' </summary>
        Public Overloads Sub ReturnGPGPrivateKeyAsync(ByVal practicecode As String, ByVal userState As Object)
            ' The callback delegate is created only once and then shared by every later
            ' asynchronous GPG key call on this instance.
            If (Me.ReturnGPGPrivateKeyOperationCompleted Is Nothing) Then
                Me.ReturnGPGPrivateKeyOperationCompleted = AddressOf Me.OnReturnGPGPrivateKeyOperationCompleted
            End If
            ' Returns at once; the result, error or cancellation reaches
            ' OnReturnGPGPrivateKeyOperationCompleted through the callback field.
            Me.InvokeAsync("ReturnGPGPrivateKey", New Object() {practicecode}, Me.ReturnGPGPrivateKeyOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the base class's InvokeCompletedEventArgs as a plain Object, which is why it
        ''' needs the cast below.
        ''' </summary>
        Private Sub OnReturnGPGPrivateKeyOperationCompleted(ByVal arg As Object)
            ' ReturnGPGPrivateKeyCompletedEvent is the hidden backing field of the event. If
            ' nothing has subscribed, the result is discarded and no args object is built.
            If (Not (Me.ReturnGPGPrivateKeyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw results array is passed on unread, so a failed call still raises the
                ' event, and the error only surfaces when a handler reads Result.
                RaiseEvent ReturnGPGPrivateKeyCompleted(Me, New ReturnGPGPrivateKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same binding pattern as the GPG key call; only the action name differs, and it must
        ''' equal the string passed to Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://keydelivery.example/imkeydelivery/ReturnPassphrase", RequestNamespace:="http://keydelivery.example/imkeydelivery", ResponseNamespace:="http://keydelivery.example/imkeydelivery", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnPassphrase(ByVal practicecode As String) As String
            Dim results() As Object = Me.Invoke("ReturnPassphrase", New Object() {practicecode})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Shorthand overload with a null userState, like the other parameterless-state overloads.
        ''' </summary>
        Public Overloads Sub ReturnPassphraseAsync(ByVal practicecode As String)
            Me.ReturnPassphraseAsync(practicecode, Nothing)
        End Sub
        
        ''' <summary>
        ''' Follows the GPG key pattern: the callback is created once, then InvokeAsync returns at
        ''' once and the result arrives through ReturnPassphraseCompleted.
        ''' </summary>
        Public Overloads Sub ReturnPassphraseAsync(ByVal practicecode As String, ByVal userState As Object)
            If (Me.ReturnPassphraseOperationCompleted Is Nothing) Then
                Me.ReturnPassphraseOperationCompleted = AddressOf Me.OnReturnPassphraseOperationCompleted
            End If
            Me.InvokeAsync("ReturnPassphrase", New Object() {practicecode}, Me.ReturnPassphraseOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Drops the result when no handler is attached; otherwise it rewraps the base args into
        ''' ReturnPassphraseCompletedEventArgs.
        ''' </summary>
        Private Sub OnReturnPassphraseOperationCompleted(ByVal arg As Object)
            If (Not (Me.ReturnPassphraseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReturnPassphraseCompleted(Me, New ReturnPassphraseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The request carries only practicecode, and the reply is read as a String even though the
        ''' operation name suggests an identifier; no parsing happens here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://keydelivery.example/imkeydelivery/ReturnGUID", RequestNamespace:="http://keydelivery.example/imkeydelivery", ResponseNamespace:="http://keydelivery.example/imkeydelivery", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnGUID(ByVal practicecode As String) As String
            Dim results() As Object = Me.Invoke("ReturnGUID", New Object() {practicecode})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ReturnGUIDAsync(ByVal practicecode As String)
            Me.ReturnGUIDAsync(practicecode, Nothing)
        End Sub
        
        ''' <summary>
        ''' Reuses ReturnGUIDOperationCompleted across calls, so concurrent calls differ only by
        ''' their userState.
        ''' </summary>
        Public Overloads Sub ReturnGUIDAsync(ByVal practicecode As String, ByVal userState As Object)
            If (Me.ReturnGUIDOperationCompleted Is Nothing) Then
                Me.ReturnGUIDOperationCompleted = AddressOf Me.OnReturnGUIDOperationCompleted
            End If
            Me.InvokeAsync("ReturnGUID", New Object() {practicecode}, Me.ReturnGUIDOperationCompleted, userState)
        End Sub
        
        Private Sub OnReturnGUIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.ReturnGUIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReturnGUIDCompleted(Me, New ReturnGUIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Follows the same single-argument pattern as ReturnGPGPrivateKey, under its own SOAP
        ''' action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://keydelivery.example/imkeydelivery/ReturnSFTPPrivateKey", RequestNamespace:="http://keydelivery.example/imkeydelivery", ResponseNamespace:="http://keydelivery.example/imkeydelivery", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnSFTPPrivateKey(ByVal practicecode As String) As String
            Dim results() As Object = Me.Invoke("ReturnSFTPPrivateKey", New Object() {practicecode})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ReturnSFTPPrivateKeyAsync(ByVal practicecode As String)
            Me.ReturnSFTPPrivateKeyAsync(practicecode, Nothing)
        End Sub
        
        ''' <summary>
        ''' The result reaches subscribers of ReturnSFTPPrivateKeyCompleted through
        ''' OnReturnSFTPPrivateKeyOperationCompleted.
        ''' </summary>
        Public Overloads Sub ReturnSFTPPrivateKeyAsync(ByVal practicecode As String, ByVal userState As Object)
            If (Me.ReturnSFTPPrivateKeyOperationCompleted Is Nothing) Then
                Me.ReturnSFTPPrivateKeyOperationCompleted = AddressOf Me.OnReturnSFTPPrivateKeyOperationCompleted
            End If
            Me.InvokeAsync("ReturnSFTPPrivateKey", New Object() {practicecode}, Me.ReturnSFTPPrivateKeyOperationCompleted, userState)
        End Sub
        
        Private Sub OnReturnSFTPPrivateKeyOperationCompleted(ByVal arg As Object)
            If (Not (Me.ReturnSFTPPrivateKeyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReturnSFTPPrivateKeyCompleted(Me, New ReturnSFTPPrivateKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends three values; successflag is serialized as an XML boolean inside the wrapped
        ''' request element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://keydelivery.example/imkeydelivery/ReportPatchResult", RequestNamespace:="http://keydelivery.example/imkeydelivery", ResponseNamespace:="http://keydelivery.example/imkeydelivery", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReportPatchResult(ByVal practicecode As String, ByVal patchversion As String, ByVal successflag As Boolean) As String
            ' The array order (practicecode, patchversion, successflag) must match the parameter
            ' order, because Invoke maps values to parameters by position.
            Dim results() As Object = Me.Invoke("ReportPatchResult", New Object() {practicecode, patchversion, successflag})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ReportPatchResultAsync(ByVal practicecode As String, ByVal patchversion As String, ByVal successflag As Boolean)
            Me.ReportPatchResultAsync(practicecode, patchversion, successflag, Nothing)
        End Sub
        
        ''' <summary>
        ''' The argument array is built in the same order as the blocking version so that both paths
        ''' serialize the same request.
        ''' </summary>
        Public Overloads Sub ReportPatchResultAsync(ByVal practicecode As String, ByVal patchversion As String, ByVal successflag As Boolean, ByVal userState As Object)
            If (Me.ReportPatchResultOperationCompleted Is Nothing) Then
                Me.ReportPatchResultOperationCompleted = AddressOf Me.OnReportPatchResultOperationCompleted
            End If
            Me.InvokeAsync("ReportPatchResult", New Object() {practicecode, patchversion, successflag}, Me.ReportPatchResultOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Drops the result when nothing has subscribed to ReportPatchResultCompleted.
        ''' </summary>
        Private Sub OnReportPatchResultOperationCompleted(ByVal arg As Object)
            If (Not (Me.ReportPatchResultCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReportPatchResultCompleted(Me, New ReportPatchResultCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The only operation with an Integer argument and five parameters; the service's reply
        ''' string is passed back unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://keydelivery.example/imkeydelivery/ReportInstallResult", RequestNamespace:="http://keydelivery.example/imkeydelivery", ResponseNamespace:="http://keydelivery.example/imkeydelivery", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReportInstallResult(ByVal NatCode As String, ByVal ClinSysID As Integer, ByVal InstallerVersion As String, ByVal InstallSuccess As Boolean, ByVal InstallMessage As String) As String
            ' Positional order NatCode, ClinSysID, InstallerVersion, InstallSuccess,
            ' InstallMessage must match the signature; a Nothing InstallMessage is passed to the
            ' serializer as it stands.
            Dim results() As Object = Me.Invoke("ReportInstallResult", New Object() {NatCode, ClinSysID, InstallerVersion, InstallSuccess, InstallMessage})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ReportInstallResultAsync(ByVal NatCode As String, ByVal ClinSysID As Integer, ByVal InstallerVersion As String, ByVal InstallSuccess As Boolean, ByVal InstallMessage As String)
            Me.ReportInstallResultAsync(NatCode, ClinSysID, InstallerVersion, InstallSuccess, InstallMessage, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy-callback pattern as the other operations; userState is the sixth argument.
        ''' </summary>
        Public Overloads Sub ReportInstallResultAsync(ByVal NatCode As String, ByVal ClinSysID As Integer, ByVal InstallerVersion As String, ByVal InstallSuccess As Boolean, ByVal InstallMessage As String, ByVal userState As Object)
            If (Me.ReportInstallResultOperationCompleted Is Nothing) Then
                Me.ReportInstallResultOperationCompleted = AddressOf Me.OnReportInstallResultOperationCompleted
            End If
            Me.InvokeAsync("ReportInstallResult", New Object() {NatCode, ClinSysID, InstallerVersion, InstallSuccess, InstallMessage}, Me.ReportInstallResultOperationCompleted, userState)
        End Sub
        
        Private Sub OnReportInstallResultOperationCompleted(ByVal arg As Object)
            ' Drops the result when nothing has subscribed to ReportInstallResultCompleted, as the
            ' other completion handlers do.
            If (Not (Me.ReportInstallResultCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReportInstallResultCompleted(Me, New ReportInstallResultCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class, which cancels the pending asynchronous call registered with
        ''' this userState; the matching Completed event then reports Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether the credentials logic should treat an address as a local development
        ''' endpoint.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing URL returns False before the Uri constructor runs. The second test
            ' compares references, not contents.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Throws UriFormatException for a relative or malformed URL, and the exception
            ' propagates out of the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Carries the outcome of one asynchronous ReturnGPGPrivateKey call. The error, cancellation
    ''' and userState go to the base AsyncCompletedEventArgs, and the result stays in a private
    ''' array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.36373"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReturnGPGPrivateKeyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw array from the base class's completion args; it is Nothing or incomplete when
        ''' the call failed, so it must only be read after the exception check.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only the proxy's completion handlers can build these args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Throws a TargetInvocationException that wraps Error if the call failed, or an
                ' InvalidOperationException if it was cancelled, so the index below is never
                ' reached in those cases.
                Me.RaiseExceptionIfNecessary
                ' Reads the first element, the same slot the blocking method returns.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion args for ReturnPassphraseAsync, built the same way as the GPG key args.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.36373"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReturnPassphraseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Result must be read inside a Try block by any handler that can see a failed or
                ' cancelled call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion args for ReturnGUIDAsync; Result is a plain String, not a parsed Guid.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.36373"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReturnGUIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion args for ReturnSFTPPrivateKeyAsync, with the same exception-first Result access.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.36373"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReturnSFTPPrivateKeyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion args for ReportPatchResultAsync; Result holds the service's reply string.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.36373"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReportPatchResultCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion args for ReportInstallResultAsync, following the same pattern as the other five.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.36373"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReportInstallResultCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for ReturnGPGPrivateKeyCompleted; the sender is the proxy instance that
    ''' made the call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.36373")>  _
    Public Delegate Sub ReturnGPGPrivateKeyCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnGPGPrivateKeyCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.36373")>  _
    Public Delegate Sub ReturnPassphraseCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnPassphraseCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.36373")>  _
    Public Delegate Sub ReturnGUIDCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnGUIDCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.36373")>  _
    Public Delegate Sub ReturnSFTPPrivateKeyCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnSFTPPrivateKeyCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.36373")>  _
    Public Delegate Sub ReportPatchResultCompletedEventHandler(ByVal sender As Object, ByVal e As ReportPatchResultCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for ReportInstallResultCompleted; each of the six events has its own
    ''' delegate so that handlers receive the typed args class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.36373")>  _
    Public Delegate Sub ReportInstallResultCompletedEventHandler(ByVal sender As Object, ByVal e As ReportInstallResultCompletedEventArgs)
    
End Namespace
