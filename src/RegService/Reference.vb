' Wraps a remote SOAP registration service so each operation can be called either as a blocking
' method or as an Async overload that later raises a matching Completed event. Blocking methods
' pass their arguments in order to Invoke and unpack the returned array: slot 0 is the return
' value and slot 1 the ByRef out value. Async overloads hand the same arguments to InvokeAsync
' with a per-operation callback; the callback wraps the outcome in a typed event-args class whose
' properties rethrow any failure. Url and UseDefaultCredentials hide the base properties and share
' one flag, so default credentials switched on for a localhost endpoint are switched off again
' when the address moves elsewhere, unless a caller set them.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace RegService
    
    ''' <summary>
    ''' Client for the service binding named RegService1Soap. The base SoapHttpClientProtocol builds
    ''' the XML request, posts it over HTTP and parses the reply, so this class only maps method
    ''' names and arguments.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="RegService1Soap", [Namespace]:="RegService1")>  _
    Public Class RegService1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Callback used by every GetNewRC async call. It stays Nothing until the first async call,
        ''' then is created once and reused. The four fields below follow the same rule for their
        ''' own operations.
        ''' </summary>
        Private GetNewRCOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetCSMOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FeedbackOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendRCsToEmailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LizenceListCompleteOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once credentials must no longer change on their own. It is set by any caller
        ''' assignment to UseDefaultCredentials, or by the constructor when the default address is
        ''' not local. The Url setter reads it.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' The default address comes from the application settings. Assigning Me.Url goes
            ' through the shadowing setter below, not straight to the base property.
            Me.Url = Global.TakeMon.My.MySettings.Default.TakeMon_RegService_RegService1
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
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the explicit flag stays false.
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
                ' Any assignment by a caller, even of false, stops the Url setter from changing
                ' credentials later.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event GetNewRCCompleted As GetNewRCCompletedEventHandler
        
        '''<remarks/>
        Public Event SetCSMCompleted As SetCSMCompletedEventHandler
        
        '''<remarks/>
        Public Event FeedbackCompleted As FeedbackCompletedEventHandler
        
        '''<remarks/>
        Public Event SendRCsToEmailCompleted As SendRCsToEmailCompletedEventHandler
        
        '''<remarks/>
        Public Event LizenceListCompleteCompleted As LizenceListCompleteCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("RegService1/GetNewRC", RequestNamespace:="RegService1", ResponseNamespace:="RegService1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetNewRC(ByVal sInfo As String) As String
            ' The name must match this method, whose SoapDocumentMethod attribute gives the SOAP
            ' action and namespaces. Arguments are sent in array order, and the reply's return
            ' value is at index 0.
            Dim results() As Object = Me.Invoke("GetNewRC", New Object() {sInfo})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetNewRCAsync(ByVal sInfo As String)
            Me.GetNewRCAsync(sInfo, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetNewRCAsync(ByVal sInfo As String, ByVal userState As Object)
            ' Creating the delegate lazily means later calls reuse one instance rather than
            ' allocating a new one each time.
            If (Me.GetNewRCOperationCompleted Is Nothing) Then
                Me.GetNewRCOperationCompleted = AddressOf Me.OnGetNewRCOperationCompleted
            End If
            ' Returns at once. userState travels with the call and comes back in the event args,
            ' and CancelAsync uses it to identify this call.
            Me.InvokeAsync("GetNewRC", New Object() {sInfo}, Me.GetNewRCOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetNewRCOperationCompleted(ByVal arg As Object)
            ' Reads the compiler-backed event field. With no handler attached, the outcome,
            ' including any error, is silently discarded.
            If (Not (Me.GetNewRCCompletedEvent) Is Nothing) Then
                ' The arg supplied by InvokeAsync is an InvokeCompletedEventArgs. It carries the
                ' raw results array, the error, the cancelled state and the userState, all passed
                ' through unchanged.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetNewRCCompleted(Me, New GetNewRCCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("RegService1/SetCSM", RequestNamespace:="RegService1", ResponseNamespace:="RegService1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetCSM(ByRef sOut() As String, ByVal sRC As String, ByVal sHWC As String, ByVal bFreischalten As Boolean) As Short
            ' sOut is sent as the first request value and then replaced by the array the service
            ' returns at index 1. The Short status comes from index 0.
            Dim results() As Object = Me.Invoke("SetCSM", New Object() {sOut, sRC, sHWC, bFreischalten})
            sOut = CType(results(1),String())
            Return CType(results(0),Short)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SetCSMAsync(ByVal sOut() As String, ByVal sRC As String, ByVal sHWC As String, ByVal bFreischalten As Boolean)
            ' This overload and the next take sOut ByVal, so the caller's variable is never
            ' updated. The returned array is only available through SetCSMCompletedEventArgs.sOut.
            Me.SetCSMAsync(sOut, sRC, sHWC, bFreischalten, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCSMAsync(ByVal sOut() As String, ByVal sRC As String, ByVal sHWC As String, ByVal bFreischalten As Boolean, ByVal userState As Object)
            If (Me.SetCSMOperationCompleted Is Nothing) Then
                Me.SetCSMOperationCompleted = AddressOf Me.OnSetCSMOperationCompleted
            End If
            Me.InvokeAsync("SetCSM", New Object() {sOut, sRC, sHWC, bFreischalten}, Me.SetCSMOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetCSMOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetCSMCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Same dispatch pattern as GetNewRC, but the typed args class also exposes the out
                ' array.
                RaiseEvent SetCSMCompleted(Me, New SetCSMCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("RegService1/Feedback", RequestNamespace:="RegService1", ResponseNamespace:="RegService1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub Feedback(ByVal sHWC As String, ByVal sSWC As String, ByVal sKat As String, ByVal sMsg As String)
            ' The reply carries no values, so the results array is ignored. Invoke still raises a
            ' SoapException if the server returns a fault.
            Me.Invoke("Feedback", New Object() {sHWC, sSWC, sKat, sMsg})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub FeedbackAsync(ByVal sHWC As String, ByVal sSWC As String, ByVal sKat As String, ByVal sMsg As String)
            Me.FeedbackAsync(sHWC, sSWC, sKat, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub FeedbackAsync(ByVal sHWC As String, ByVal sSWC As String, ByVal sKat As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.FeedbackOperationCompleted Is Nothing) Then
                Me.FeedbackOperationCompleted = AddressOf Me.OnFeedbackOperationCompleted
            End If
            Me.InvokeAsync("Feedback", New Object() {sHWC, sSWC, sKat, sMsg}, Me.FeedbackOperationCompleted, userState)
        End Sub
        
        Private Sub OnFeedbackOperationCompleted(ByVal arg As Object)
            If (Not (Me.FeedbackCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' With no result to expose, the plain AsyncCompletedEventArgs is used. Handlers
                ' can still check Error and Cancelled.
                RaiseEvent FeedbackCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("RegService1/SendRCsToEmail", RequestNamespace:="RegService1", ResponseNamespace:="RegService1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendRCsToEmail(ByVal sEmail As String) As Short
            ' Only a Short status is read back from index 0; its meaning is set by the service.
            Dim results() As Object = Me.Invoke("SendRCsToEmail", New Object() {sEmail})
            Return CType(results(0),Short)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SendRCsToEmailAsync(ByVal sEmail As String)
            Me.SendRCsToEmailAsync(sEmail, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendRCsToEmailAsync(ByVal sEmail As String, ByVal userState As Object)
            If (Me.SendRCsToEmailOperationCompleted Is Nothing) Then
                Me.SendRCsToEmailOperationCompleted = AddressOf Me.OnSendRCsToEmailOperationCompleted
            End If
            Me.InvokeAsync("SendRCsToEmail", New Object() {sEmail}, Me.SendRCsToEmailOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendRCsToEmailOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendRCsToEmailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendRCsToEmailCompleted(Me, New SendRCsToEmailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("RegService1/LizenceListComplete", RequestNamespace:="RegService1", ResponseNamespace:="RegService1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LizenceListComplete(ByRef sList As String, ByVal sRC As String) As Short
            ' sList is both an input and an output. The value sent is replaced by the string the
            ' service returns at index 1, while index 0 holds the status.
            Dim results() As Object = Me.Invoke("LizenceListComplete", New Object() {sList, sRC})
            sList = CType(results(1),String)
            Return CType(results(0),Short)
        End Function
        
        '''<remarks/>
        Public Overloads Sub LizenceListCompleteAsync(ByVal sList As String, ByVal sRC As String)
            ' As with SetCSM, the async form cannot write back to the caller's sList. The updated
            ' text is read from LizenceListCompleteCompletedEventArgs.sList instead.
            Me.LizenceListCompleteAsync(sList, sRC, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub LizenceListCompleteAsync(ByVal sList As String, ByVal sRC As String, ByVal userState As Object)
            If (Me.LizenceListCompleteOperationCompleted Is Nothing) Then
                Me.LizenceListCompleteOperationCompleted = AddressOf Me.OnLizenceListCompleteOperationCompleted
            End If
            Me.InvokeAsync("LizenceListComplete", New Object() {sList, sRC}, Me.LizenceListCompleteOperationCompleted, userState)
        End Sub
        
        Private Sub OnLizenceListCompleteOperationCompleted(ByVal arg As Object)
            If (Not (Me.LizenceListCompleteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LizenceListCompleteCompleted(Me, New LizenceListCompleteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Makes the base's protected cancel method public. Passing the userState of a pending
            ' call cancels that call, and its Completed event then reports Cancelled as True.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing address counts as not local, so the constructor and the Url setter take
            ' the non-local path.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed address makes the Uri constructor throw, which then surfaces
            ' from the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetNewRCCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw results array from InvokeAsync, stored as is. Index 0 holds the return value.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Rethrows the stored error wrapped in a TargetInvocationException, or throws
                ' InvalidOperationException if the call was cancelled. The array is read only when
                ' the call succeeded.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SetCSMCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Short
            Get
                Me.RaiseExceptionIfNecessary
                ' Status returned by SetCSM, unboxed from slot 0.
                Return CType(Me.results(0),Short)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property sOut() As String()
            Get
                ' Each property checks the error and cancelled state again, so reading either
                ' value after a failed call throws the same way.
                Me.RaiseExceptionIfNecessary
                ' The out array from slot 1, the same value the blocking SetCSM copies into its
                ' ByRef parameter.
                Return CType(Me.results(1),String())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SendRCsToEmailCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Short
            Get
                Me.RaiseExceptionIfNecessary
                ' Status returned by SendRCsToEmail, available only after a successful call.
                Return CType(Me.results(0),Short)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LizenceListCompleteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Short
            Get
                Me.RaiseExceptionIfNecessary
                ' Status returned by LizenceListComplete, from slot 0.
                Return CType(Me.results(0),Short)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property sList() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Updated list text from slot 1, the async counterpart of the blocking method's
                ' ByRef sList.
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub GetNewRCCompletedEventHandler(ByVal sender As Object, ByVal e As GetNewRCCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub SetCSMCompletedEventHandler(ByVal sender As Object, ByVal e As SetCSMCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub FeedbackCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub SendRCsToEmailCompletedEventHandler(ByVal sender As Object, ByVal e As SendRCsToEmailCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub LizenceListCompleteCompletedEventHandler(ByVal sender As Object, ByVal e As LizenceListCompleteCompletedEventArgs)
    
End Namespace
