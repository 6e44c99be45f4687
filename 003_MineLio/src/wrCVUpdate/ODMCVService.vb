' Acts as a SOAP client for a remote service with twelve parameterless operations, each of which
' returns a single string. Each operation has three parts. A blocking function sends the request
' through Invoke. A pair of async overloads lazily bind a per-operation SendOrPostCallback and
' start InvokeAsync. A private callback turns the completion arguments into the matching Completed
' event. The constructor reads the endpoint from application settings. Url and
' UseDefaultCredentials are shadowed so that default credentials turned on automatically for a
' localhost endpoint are turned off again when the URL moves elsewhere, unless a caller has set
' them explicitly.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wrCVUpdate
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ODMCVServiceSoap", [Namespace]:="http://his.cuahsi.org/his/1.1/ws/")>  _
    Partial Public Class ODMCVService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Holds the completion callback for the async form of this operation. It stays Nothing
        ''' until the first async call, which binds it to the matching On...OperationCompleted
        ''' method; later calls reuse the same delegate. The other eleven callback fields below
        ''' follow the same rule for their own operations.
        ''' </summary>
        Private GetCensorCodeCVOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetDataTypeCVOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetGeneralCategoryCVOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSampleMediumCVOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSampleTypeCVOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetTopicCategoryCVOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetValueTypeCVOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetVariableNameCVOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetVerticalDatumCVOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSpatialReferencesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetUnitsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSpeciationCVOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials counts as caller-chosen. It is false only after
        ''' the constructor turned credentials on for a local endpoint. Any assignment through the
        ''' shadowed UseDefaultCredentials property sets it to true, which stops the Url setter from
        ''' clearing credentials afterwards.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Sets up the endpoint and the credential flag together. The flag's final value depends on
        ''' the order of the steps below.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowed Url setter rather than straight to the
            ' base class, so the setter's credential rule also applies during construction.
            Me.Url = My.MySettings.Default.CVUpdate_ODMCV
            ' For a localhost endpoint on a port of 1024 or higher, default credentials are turned
            ' on. The flag is reset to false on the next line because the shadowed
            ' UseDefaultCredentials setter has just set it to true. Swapping these two lines would
            ' leave the flag true and stop the Url setter from ever clearing the credentials.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint the flag is set to true, so a later change of Url never
                ' touches UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Hides the base Url so that each change of endpoint can first decide whether
        ''' automatically enabled default credentials should be dropped.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the old URL is local, credentials were not set
                ' explicitly, and the new URL is not local. For example, moving from localhost
                ' port 8080 to localhost port 80 clears the credentials, because port 80 is below
                ' 1024 and so does not count as local. Moving from port 8080 to port 9090 on
                ' localhost keeps them. The old URL is read from MyBase before it is replaced, so
                ' this check must stay ahead of the assignment.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' The base property is written directly so that
                    ' useDefaultCredentialsSetExplicitly stays false. Going through
                    ' Me.UseDefaultCredentials would mark the value as explicit.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Hides the base property only to record that a caller chose the value. Any set, even to
        ''' the current value, makes the choice explicit and permanent for this instance.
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
        ''' This event and the eleven below are raised only from the private completion callbacks.
        ''' Handlers receive this proxy as the sender.
        ''' </summary>
        Public Event GetCensorCodeCVCompleted As GetCensorCodeCVCompletedEventHandler
        
        Public Event GetDataTypeCVCompleted As GetDataTypeCVCompletedEventHandler
        
        Public Event GetGeneralCategoryCVCompleted As GetGeneralCategoryCVCompletedEventHandler
        
        Public Event GetSampleMediumCVCompleted As GetSampleMediumCVCompletedEventHandler
        
        Public Event GetSampleTypeCVCompleted As GetSampleTypeCVCompletedEventHandler
        
        Public Event GetTopicCategoryCVCompleted As GetTopicCategoryCVCompletedEventHandler
        
        Public Event GetValueTypeCVCompleted As GetValueTypeCVCompletedEventHandler
        
        Public Event GetVariableNameCVCompleted As GetVariableNameCVCompletedEventHandler
        
        Public Event GetVerticalDatumCVCompleted As GetVerticalDatumCVCompletedEventHandler
        
        Public Event GetSpatialReferencesCompleted As GetSpatialReferencesCompletedEventHandler
        
        Public Event GetUnitsCompleted As GetUnitsCompletedEventHandler
        
        Public Event GetSpeciationCVCompleted As GetSpeciationCVCompletedEventHandler
        
        ''' <summary>
        ''' The attribute fixes the SOAP action URI, the request and response namespaces, and
        ''' literal wrapped encoding. The action name must match the operation name passed to Invoke
        ''' for the service to dispatch the call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://his.cuahsi.org/his/1.1/ws/GetCensorCodeCV", RequestNamespace:="http://his.cuahsi.org/his/1.1/ws/", ResponseNamespace:="http://his.cuahsi.org/his/1.1/ws/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCensorCodeCV() As String
            ' The operation takes no arguments, so an empty Object array (upper bound -1) is sent.
            ' Invoke blocks until the response arrives and returns the deserialized return values,
            ' of which only the first is used.
            Dim results() As Object = Me.Invoke("GetCensorCodeCV", New Object(-1) {})
            ' With Option Strict Off, CType converts the first result to String. A SOAP fault
            ' raised inside Invoke surfaces here as an exception rather than as a return value.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts the call with no user state. The completion event then reports Nothing as its
        ''' UserState.
        ''' </summary>
        Public Overloads Sub GetCensorCodeCVAsync()
            Me.GetCensorCodeCVAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetCensorCodeCVAsync(ByVal userState As Object)
            ' The delegate is created once and cached in the field, so repeated async calls do not
            ' allocate a new callback each time.
            If (Me.GetCensorCodeCVOperationCompleted Is Nothing) Then
                Me.GetCensorCodeCVOperationCompleted = AddressOf Me.OnGetCensorCodeCVOperationCompleted
            End If
            ' The userState given here comes back unchanged in the completion event and is the key
            ' that CancelAsync uses to find this call.
            Me.InvokeAsync("GetCensorCodeCV", New Object(-1) {}, Me.GetCensorCodeCVOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the base class's completion notice. If no handler is attached, the result,
        ''' including any error, is silently dropped.
        ''' </summary>
        Private Sub OnGetCensorCodeCVOperationCompleted(ByVal arg As Object)
            ' GetCensorCodeCVCompletedEvent is the backing delegate that Visual Basic creates for
            ' the event. Testing it avoids building event arguments when nobody listens.
            If (Not (Me.GetCensorCodeCVCompletedEvent) Is Nothing) Then
                ' The arg passed to a SendOrPostCallback is untyped. For InvokeAsync callbacks it
                ' holds the InvokeCompletedEventArgs, so it is cast back here.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The whole Results array is handed on together with Error, Cancelled and
                ' UserState. Turning the array into a string is left to the event-args class.
                RaiseEvent GetCensorCodeCVCompleted(Me, New GetCensorCodeCVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same request shape as GetCensorCodeCV. Only the action URI and the operation name
        ''' differ.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://his.cuahsi.org/his/1.1/ws/GetDataTypeCV", RequestNamespace:="http://his.cuahsi.org/his/1.1/ws/", ResponseNamespace:="http://his.cuahsi.org/his/1.1/ws/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDataTypeCV() As String
            ' An empty argument array is sent, and the reply's first element is the returned
            ' string.
            Dim results() As Object = Me.Invoke("GetDataTypeCV", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetDataTypeCVAsync()
            Me.GetDataTypeCVAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback field is bound lazily to OnGetDataTypeCVOperationCompleted, and then
        ''' InvokeAsync is started with the caller's state.
        ''' </summary>
        Public Overloads Sub GetDataTypeCVAsync(ByVal userState As Object)
            If (Me.GetDataTypeCVOperationCompleted Is Nothing) Then
                Me.GetDataTypeCVOperationCompleted = AddressOf Me.OnGetDataTypeCVOperationCompleted
            End If
            Me.InvokeAsync("GetDataTypeCV", New Object(-1) {}, Me.GetDataTypeCVOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetDataTypeCVCompleted only when a handler is attached. Errors and cancellation
        ''' arrive inside the event arguments, not as exceptions.
        ''' </summary>
        Private Sub OnGetDataTypeCVOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetDataTypeCVCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetDataTypeCVCompleted(Me, New GetDataTypeCVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This operation and the ones that follow repeat the same synchronous, async and callback
        ''' trio. Adding an operation means adding a callback field, an event, and all three methods
        ''' with matching names.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://his.cuahsi.org/his/1.1/ws/GetGeneralCategoryCV", RequestNamespace:="http://his.cuahsi.org/his/1.1/ws/", ResponseNamespace:="http://his.cuahsi.org/his/1.1/ws/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetGeneralCategoryCV() As String
            ' The operation name string must match both the method name and the last segment of
            ' the action URI above.
            Dim results() As Object = Me.Invoke("GetGeneralCategoryCV", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetGeneralCategoryCVAsync()
            Me.GetGeneralCategoryCVAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' If two async calls run at the same time, each needs its own userState so that its
        ''' completion event can be told apart.
        ''' </summary>
        Public Overloads Sub GetGeneralCategoryCVAsync(ByVal userState As Object)
            If (Me.GetGeneralCategoryCVOperationCompleted Is Nothing) Then
                Me.GetGeneralCategoryCVOperationCompleted = AddressOf Me.OnGetGeneralCategoryCVOperationCompleted
            End If
            Me.InvokeAsync("GetGeneralCategoryCV", New Object(-1) {}, Me.GetGeneralCategoryCVOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetGeneralCategoryCVOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetGeneralCategoryCVCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetGeneralCategoryCVCompleted(Me, New GetGeneralCategoryCVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking variant. The calling thread waits for the full HTTP round trip.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://his.cuahsi.org/his/1.1/ws/GetSampleMediumCV", RequestNamespace:="http://his.cuahsi.org/his/1.1/ws/", ResponseNamespace:="http://his.cuahsi.org/his/1.1/ws/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSampleMediumCV() As String
            Dim results() As Object = Me.Invoke("GetSampleMediumCV", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetSampleMediumCVAsync()
            Me.GetSampleMediumCVAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' This reuses GetSampleMediumCVOperationCompleted across calls. The field is private, so
        ''' only this class ever assigns it.
        ''' </summary>
        Public Overloads Sub GetSampleMediumCVAsync(ByVal userState As Object)
            If (Me.GetSampleMediumCVOperationCompleted Is Nothing) Then
                Me.GetSampleMediumCVOperationCompleted = AddressOf Me.OnGetSampleMediumCVOperationCompleted
            End If
            Me.InvokeAsync("GetSampleMediumCV", New Object(-1) {}, Me.GetSampleMediumCVOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The cast assumes InvokeAsync's completion object. Any other type passed in would throw
        ''' InvalidCastException.
        ''' </summary>
        Private Sub OnGetSampleMediumCVOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSampleMediumCVCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSampleMediumCVCompleted(Me, New GetSampleMediumCVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Follows the same request pattern, with its own action URI.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://his.cuahsi.org/his/1.1/ws/GetSampleTypeCV", RequestNamespace:="http://his.cuahsi.org/his/1.1/ws/", ResponseNamespace:="http://his.cuahsi.org/his/1.1/ws/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSampleTypeCV() As String
            Dim results() As Object = Me.Invoke("GetSampleTypeCV", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetSampleTypeCVAsync()
            Me.GetSampleTypeCVAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily binds the callback, then starts the request without blocking.
        ''' </summary>
        Public Overloads Sub GetSampleTypeCVAsync(ByVal userState As Object)
            If (Me.GetSampleTypeCVOperationCompleted Is Nothing) Then
                Me.GetSampleTypeCVOperationCompleted = AddressOf Me.OnGetSampleTypeCVOperationCompleted
            End If
            Me.InvokeAsync("GetSampleTypeCV", New Object(-1) {}, Me.GetSampleTypeCVOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the outcome in GetSampleTypeCVCompletedEventArgs only when
        ''' GetSampleTypeCVCompleted has subscribers.
        ''' </summary>
        Private Sub OnGetSampleTypeCVOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSampleTypeCVCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSampleTypeCVCompleted(Me, New GetSampleTypeCVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The request namespace and response namespace are the same service namespace as in every
        ''' other operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://his.cuahsi.org/his/1.1/ws/GetTopicCategoryCV", RequestNamespace:="http://his.cuahsi.org/his/1.1/ws/", ResponseNamespace:="http://his.cuahsi.org/his/1.1/ws/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTopicCategoryCV() As String
            Dim results() As Object = Me.Invoke("GetTopicCategoryCV", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetTopicCategoryCVAsync()
            Me.GetTopicCategoryCVAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Passing Nothing as userState is allowed. The parameterless overload above does exactly
        ''' that.
        ''' </summary>
        Public Overloads Sub GetTopicCategoryCVAsync(ByVal userState As Object)
            If (Me.GetTopicCategoryCVOperationCompleted Is Nothing) Then
                Me.GetTopicCategoryCVOperationCompleted = AddressOf Me.OnGetTopicCategoryCVOperationCompleted
            End If
            Me.InvokeAsync("GetTopicCategoryCV", New Object(-1) {}, Me.GetTopicCategoryCVOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Cancelled is true in the forwarded arguments when CancelAsync was called with this
        ''' call's userState.
        ''' </summary>
        Private Sub OnGetTopicCategoryCVOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetTopicCategoryCVCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetTopicCategoryCVCompleted(Me, New GetTopicCategoryCVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The synchronous call returns the first result cast to String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://his.cuahsi.org/his/1.1/ws/GetValueTypeCV", RequestNamespace:="http://his.cuahsi.org/his/1.1/ws/", ResponseNamespace:="http://his.cuahsi.org/his/1.1/ws/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetValueTypeCV() As String
            Dim results() As Object = Me.Invoke("GetValueTypeCV", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetValueTypeCVAsync()
            Me.GetValueTypeCVAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy callback binding as the other Async overloads, keyed to this operation's own
        ''' field.
        ''' </summary>
        Public Overloads Sub GetValueTypeCVAsync(ByVal userState As Object)
            If (Me.GetValueTypeCVOperationCompleted Is Nothing) Then
                Me.GetValueTypeCVOperationCompleted = AddressOf Me.OnGetValueTypeCVOperationCompleted
            End If
            Me.InvokeAsync("GetValueTypeCV", New Object(-1) {}, Me.GetValueTypeCVOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards results, error, cancellation and state unchanged to GetValueTypeCVCompleted.
        ''' </summary>
        Private Sub OnGetValueTypeCVOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetValueTypeCVCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetValueTypeCVCompleted(Me, New GetValueTypeCVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Wrapped parameter style means the SOAP body holds one element named after the operation,
        ''' with no child arguments.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://his.cuahsi.org/his/1.1/ws/GetVariableNameCV", RequestNamespace:="http://his.cuahsi.org/his/1.1/ws/", ResponseNamespace:="http://his.cuahsi.org/his/1.1/ws/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetVariableNameCV() As String
            Dim results() As Object = Me.Invoke("GetVariableNameCV", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetVariableNameCVAsync()
            Me.GetVariableNameCVAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is cached in GetVariableNameCVOperationCompleted after the first call.
        ''' </summary>
        Public Overloads Sub GetVariableNameCVAsync(ByVal userState As Object)
            If (Me.GetVariableNameCVOperationCompleted Is Nothing) Then
                Me.GetVariableNameCVOperationCompleted = AddressOf Me.OnGetVariableNameCVOperationCompleted
            End If
            Me.InvokeAsync("GetVariableNameCV", New Object(-1) {}, Me.GetVariableNameCVOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' No handler means no event arguments are built and nothing is reported.
        ''' </summary>
        Private Sub OnGetVariableNameCVOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetVariableNameCVCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetVariableNameCVCompleted(Me, New GetVariableNameCVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same blocking request and first-result conversion as the operations above.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://his.cuahsi.org/his/1.1/ws/GetVerticalDatumCV", RequestNamespace:="http://his.cuahsi.org/his/1.1/ws/", ResponseNamespace:="http://his.cuahsi.org/his/1.1/ws/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetVerticalDatumCV() As String
            Dim results() As Object = Me.Invoke("GetVerticalDatumCV", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetVerticalDatumCVAsync()
            Me.GetVerticalDatumCVAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts an asynchronous request. The userState flows through to
        ''' GetVerticalDatumCVCompleted.
        ''' </summary>
        Public Overloads Sub GetVerticalDatumCVAsync(ByVal userState As Object)
            If (Me.GetVerticalDatumCVOperationCompleted Is Nothing) Then
                Me.GetVerticalDatumCVOperationCompleted = AddressOf Me.OnGetVerticalDatumCVOperationCompleted
            End If
            Me.InvokeAsync("GetVerticalDatumCV", New Object(-1) {}, Me.GetVerticalDatumCVOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The callback casts the completion object and then raises the event only when someone is
        ''' subscribed.
        ''' </summary>
        Private Sub OnGetVerticalDatumCVOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetVerticalDatumCVCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetVerticalDatumCVCompleted(Me, New GetVerticalDatumCVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike most operations its name lacks the CV suffix, and the action URI and Invoke name
        ''' must keep that exact spelling.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://his.cuahsi.org/his/1.1/ws/GetSpatialReferences", RequestNamespace:="http://his.cuahsi.org/his/1.1/ws/", ResponseNamespace:="http://his.cuahsi.org/his/1.1/ws/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSpatialReferences() As String
            Dim results() As Object = Me.Invoke("GetSpatialReferences", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetSpatialReferencesAsync()
            Me.GetSpatialReferencesAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Binds OnGetSpatialReferencesOperationCompleted on first use and then issues the request.
        ''' </summary>
        Public Overloads Sub GetSpatialReferencesAsync(ByVal userState As Object)
            If (Me.GetSpatialReferencesOperationCompleted Is Nothing) Then
                Me.GetSpatialReferencesOperationCompleted = AddressOf Me.OnGetSpatialReferencesOperationCompleted
            End If
            Me.InvokeAsync("GetSpatialReferences", New Object(-1) {}, Me.GetSpatialReferencesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the full result array and status to GetSpatialReferencesCompleted.
        ''' </summary>
        Private Sub OnGetSpatialReferencesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSpatialReferencesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSpatialReferencesCompleted(Me, New GetSpatialReferencesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The action name is GetUnits, with no suffix, and is used the same way in Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://his.cuahsi.org/his/1.1/ws/GetUnits", RequestNamespace:="http://his.cuahsi.org/his/1.1/ws/", ResponseNamespace:="http://his.cuahsi.org/his/1.1/ws/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUnits() As String
            Dim results() As Object = Me.Invoke("GetUnits", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetUnitsAsync()
            Me.GetUnitsAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily binds the GetUnits callback and starts InvokeAsync with the caller's state.
        ''' </summary>
        Public Overloads Sub GetUnitsAsync(ByVal userState As Object)
            If (Me.GetUnitsOperationCompleted Is Nothing) Then
                Me.GetUnitsOperationCompleted = AddressOf Me.OnGetUnitsOperationCompleted
            End If
            Me.InvokeAsync("GetUnits", New Object(-1) {}, Me.GetUnitsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Results reach the event unconverted. Any exception raised by the request is carried in
        ''' Error.
        ''' </summary>
        Private Sub OnGetUnitsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetUnitsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetUnitsCompleted(Me, New GetUnitsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The final operation follows the same pattern. Its first result is returned as String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://his.cuahsi.org/his/1.1/ws/GetSpeciationCV", RequestNamespace:="http://his.cuahsi.org/his/1.1/ws/", ResponseNamespace:="http://his.cuahsi.org/his/1.1/ws/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSpeciationCV() As String
            Dim results() As Object = Me.Invoke("GetSpeciationCV", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetSpeciationCVAsync()
            Me.GetSpeciationCVAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback field is created once and then reused for every later async call to this
        ''' operation.
        ''' </summary>
        Public Overloads Sub GetSpeciationCVAsync(ByVal userState As Object)
            If (Me.GetSpeciationCVOperationCompleted Is Nothing) Then
                Me.GetSpeciationCVOperationCompleted = AddressOf Me.OnGetSpeciationCVOperationCompleted
            End If
            Me.InvokeAsync("GetSpeciationCV", New Object(-1) {}, Me.GetSpeciationCVOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetSpeciationCVCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnGetSpeciationCVOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSpeciationCVCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSpeciationCVCompleted(Me, New GetSpeciationCVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Only passes through to the base class. The userState must be the same object given to an
        ''' ...Async call for that call to be cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats a URL as local only when it parses as an absolute URI whose host is localhost and
        ''' whose port is 1024 or higher. Nothing returns false at once. Otherwise the URL is
        ''' parsed, and the Uri constructor throws UriFormatException for a relative or malformed
        ''' string.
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
    
End Namespace
