Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wrCVUpdate
    
    ''' <summary>
    ''' SOAP client for the controlled-vocabulary service. Every operation takes no arguments and
    ''' returns its whole list as one string. The plain call blocks until the reply arrives; the
    ''' Async form returns at once and reports through the matching Completed event. The binding
    ''' name and namespace must match the service description, or requests will not be routed to the
    ''' operations.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ODMCVSoap", [Namespace]:="http://tempuri.org/ODMCV/Service1")>  _
    Public Class ODMCV
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion delegates are created on the first Async call of each operation and reused
        ''' afterwards, one per operation.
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
        
        Private GetQualityControlLevelsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSpatialReferencesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetUnitsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once UseDefaultCredentials has been set by the caller, or when the endpoint was
        ''' remote at construction. Only while it is False may a change of Url switch the default
        ''' credentials off again.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Reads the endpoint from application settings, then decides whether requests carry
        ''' default credentials. Both assignments below use Me, so they run the shadowed Url and
        ''' UseDefaultCredentials setters and not the base ones. While the Url setter runs here,
        ''' useDefaultCredentialsSetExplicitly still holds its Boolean default of False.
        ''' </summary>
        Public Sub New()
            ' The base constructor runs first, so the base Url and UseDefaultCredentials hold
            ' their base-class defaults until the assignments below replace them.
            MyBase.New
            ' The endpoint comes from application settings. The assignment goes through the
            ' shadowed Url setter below.
            Me.Url = My.MySettings.Default.CVUpdate_ODMCV
            ' Default credentials are switched on only for a localhost endpoint on a port of 1024
            ' or higher.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Called through Me, so it reaches the shadowed setter. In the base class, a True
                ' value makes requests send the credentials of the current security context.
                Me.UseDefaultCredentials = true
                ' Must follow the line above, because the shadowed UseDefaultCredentials setter
                ' has just set the flag to True. Resetting it marks the credentials as implied by
                ' the local URL, so a later move to a remote Url can withdraw them.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote endpoint the Url setter will never clear credentials on its own.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows, not Overrides: code that holds this object through a base-class reference sets
        ''' the base Url directly and skips this credential check.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' Reads straight from the base class. This property and the base Url therefore
                ' always report the same stored value, and no second copy is kept here.
                Return MyBase.Url
            End Get
            Set
                ' The old URL is read from MyBase before the new value is stored; reversing the
                ' order would compare the new URL with itself. Default credentials are dropped
                ' only when leaving a local endpoint for a non-local one, and only if the caller
                ' never chose them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the explicit-choice flag stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new value is stored whether or not the credentials were changed, so an
                ' assignment always takes effect. AndAlso stops at the first False test, so the
                ' new value is parsed only when the old URL was local and the flag is False.
                ' Example: the old host is localhost on port 8080, the flag is False, and the new
                ' host is another machine. The first two tests pass, the third finds the new URL
                ' not local, so credentials are switched off before the URL changes.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment through this property, even of the current value, counts as an explicit
        ''' choice that later Url changes will respect.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' Reads the base value, so a change made through a base-class reference shows up
                ' here even though it never touched the flag.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Written before the flag is set, so if the base setter throws, the flag keeps its
                ' previous value.
                MyBase.UseDefaultCredentials = value
                ' Only the constructor ever sets this flag to False. Once a caller assigns the
                ' property, the Url setter leaves the credential setting alone for the life of
                ' this object.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised only from OnGetCensorCodeCVOperationCompleted, when a GetCensorCodeCVAsync call
        ''' finishes, fails or is cancelled. The blocking GetCensorCodeCV never raises it.
        ''' </summary>
        Public Event GetCensorCodeCVCompleted As GetCensorCodeCVCompletedEventHandler
        
        ''' <summary>
        ''' Raised once for each GetDataTypeCVAsync call that had a handler attached when it ended.
        ''' The handler type exposes the returned text through its Result property.
        ''' </summary>
        Public Event GetDataTypeCVCompleted As GetDataTypeCVCompletedEventHandler
        
        ''' <summary>
        ''' Reports the outcome of GetGeneralCategoryCVAsync. Handlers added or removed while a call
        ''' is pending affect whether that call is reported, because the check happens at
        ''' completion.
        ''' </summary>
        Public Event GetGeneralCategoryCVCompleted As GetGeneralCategoryCVCompletedEventHandler
        
        ''' <summary>
        ''' Reports the outcome of GetSampleMediumCVAsync through
        ''' GetSampleMediumCVCompletedEventArgs.
        ''' </summary>
        Public Event GetSampleMediumCVCompleted As GetSampleMediumCVCompletedEventHandler
        
        ''' <summary>
        ''' Reports the outcome of GetSampleTypeCVAsync. A cancelled call is reported here too, with
        ''' Cancelled set.
        ''' </summary>
        Public Event GetSampleTypeCVCompleted As GetSampleTypeCVCompletedEventHandler
        
        ''' <summary>
        ''' Reports the outcome of GetTopicCategoryCVAsync through its own typed arguments.
        ''' </summary>
        Public Event GetTopicCategoryCVCompleted As GetTopicCategoryCVCompletedEventHandler
        
        ''' <summary>
        ''' Reports the outcome of GetValueTypeCVAsync. Reading Result in a handler throws if the
        ''' call failed.
        ''' </summary>
        Public Event GetValueTypeCVCompleted As GetValueTypeCVCompletedEventHandler
        
        ''' <summary>
        ''' Reports the outcome of GetVariableNameCVAsync, on the context where the call was
        ''' started.
        ''' </summary>
        Public Event GetVariableNameCVCompleted As GetVariableNameCVCompletedEventHandler
        
        ''' <summary>
        ''' Reports the outcome of GetVerticalDatumCVAsync through
        ''' GetVerticalDatumCVCompletedEventArgs.
        ''' </summary>
        Public Event GetVerticalDatumCVCompleted As GetVerticalDatumCVCompletedEventHandler
        
        ''' <summary>
        ''' Reports the outcome of GetQualityControlLevelsAsync. Its argument class appears first
        ''' among the argument classes, but it behaves like the rest.
        ''' </summary>
        Public Event GetQualityControlLevelsCompleted As GetQualityControlLevelsCompletedEventHandler
        
        ''' <summary>
        ''' Reports the outcome of GetSpatialReferencesAsync through its own typed arguments.
        ''' </summary>
        Public Event GetSpatialReferencesCompleted As GetSpatialReferencesCompletedEventHandler
        
        ''' <summary>
        ''' Reports the outcome of GetUnitsAsync. It is raised only if a handler is attached when
        ''' the reply arrives.
        ''' </summary>
        Public Event GetUnitsCompleted As GetUnitsCompletedEventHandler
        
        ''' <summary>
        ''' The SOAP action and both namespaces must equal those in the service description.
        ''' Literal, wrapped style puts the call in an element named after the operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ODMCV/Service1/GetCensorCodeCV", RequestNamespace:="http://tempuri.org/ODMCV/Service1", ResponseNamespace:="http://tempuri.org/ODMCV/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCensorCodeCV() As String
            ' The empty array means the request carries no parameters. A SOAP fault or transport
            ' failure surfaces here as an exception.
            Dim results() As Object = Me.Invoke("GetCensorCodeCV", New Object(-1) {})
            ' The reply has a single return value at index 0; a missing value comes back as
            ' Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as the user state.
        ''' </summary>
        Public Overloads Sub GetCensorCodeCVAsync()
            ' Calls made through this overload all share the Nothing user state, so their handlers
            ' cannot tell them apart by UserState.
            Me.GetCensorCodeCVAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' The user state travels unchanged to the Completed event and is the key that CancelAsync
        ''' uses to find this call.
        ''' </summary>
        Public Overloads Sub GetCensorCodeCVAsync(ByVal userState As Object)
            ' Only the first Async call for this operation finds the field empty. Nothing ever
            ' resets it, so every later call reuses the delegate made here.
            If (Me.GetCensorCodeCVOperationCompleted Is Nothing) Then
                ' AddressOf binds the delegate to this instance's handler, so each completion is
                ' reported by the same client object that started the call.
                Me.GetCensorCodeCVOperationCompleted = AddressOf Me.OnGetCensorCodeCVOperationCompleted
            End If
            ' Returns before the reply arrives. The first argument must equal the name of the
            ' method that carries the SoapDocumentMethod attribute, because the base class finds
            ' that method by this name to build the request.
            Me.InvokeAsync("GetCensorCodeCV", New Object(-1) {}, Me.GetCensorCodeCVOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raised through the synchronization context captured when the call began, so a call
        ''' started on the UI thread is reported there. With no handler attached, the result,
        ''' including any error, is discarded.
        ''' </summary>
        Private Sub OnGetCensorCodeCVOperationCompleted(ByVal arg As Object)
            ' VB creates a hidden field for the event, named after it with Event appended. That
            ' field is Nothing while no handler is attached, and testing it avoids building
            ' arguments that nobody would receive.
            If (Not (Me.GetCensorCodeCVCompletedEvent) Is Nothing) Then
                ' Error, Cancelled and UserState are passed along as they are; handlers should
                ' check Error and Cancelled before using the result.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This client is passed as the sender. The new arguments keep the base Results
                ' array, so their typed Result property can read element 0 later.
                RaiseEvent GetCensorCodeCVCompleted(Me, New GetCensorCodeCVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern as GetCensorCodeCV, for the data type list.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ODMCV/Service1/GetDataTypeCV", RequestNamespace:="http://tempuri.org/ODMCV/Service1", ResponseNamespace:="http://tempuri.org/ODMCV/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDataTypeCV() As String
            ' The string passed to Invoke is this method's own name, not the SOAP action. If the
            ' method is renamed and the string is not, Invoke cannot find the attribute that
            ' describes the call.
            Dim results() As Object = Me.Invoke("GetDataTypeCV", New Object(-1) {})
            ' Element 0 is read because a wrapped reply with one return value and no out
            ' parameters produces an array of exactly one element.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetDataTypeCVAsync()
            ' Forwards to the overload below, so both overloads share the delegate setup and the
            ' InvokeAsync call.
            Me.GetDataTypeCVAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetDataTypeCVAsync(ByVal userState As Object)
            ' Creating the delegate lazily means a client that never calls this Async method never
            ' allocates it.
            If (Me.GetDataTypeCVOperationCompleted Is Nothing) Then
                ' The stored delegate points at OnGetDataTypeCVOperationCompleted, which turns the
                ' untyped callback argument into the typed event.
                Me.GetDataTypeCVOperationCompleted = AddressOf Me.OnGetDataTypeCVOperationCompleted
            End If
            ' Every call for this operation reuses the same completion delegate, so separate calls
            ' can be told apart only by the userState passed through here.
            Me.InvokeAsync("GetDataTypeCV", New Object(-1) {}, Me.GetDataTypeCVOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the completion object that the base class posts when a GetDataTypeCV request
        ''' ends. It arrives on the context captured when the call began.
        ''' </summary>
        Private Sub OnGetDataTypeCVOperationCompleted(ByVal arg As Object)
            ' The check is made at completion time, not start time, so a handler attached after
            ' the call began still receives the result.
            If (Not (Me.GetDataTypeCVCompletedEvent) Is Nothing) Then
                ' The cast holds because InvokeAsync hands its callback an
                ' InvokeCompletedEventArgs.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState go to the base event-argument class, and Results
                ' stays in the subclass for its Result property.
                RaiseEvent GetDataTypeCVCompleted(Me, New GetDataTypeCVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern as GetCensorCodeCV, for the general category list.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ODMCV/Service1/GetGeneralCategoryCV", RequestNamespace:="http://tempuri.org/ODMCV/Service1", ResponseNamespace:="http://tempuri.org/ODMCV/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetGeneralCategoryCV() As String
            ' Blocks the calling thread until the general category reply is read or an exception
            ' is thrown.
            Dim results() As Object = Me.Invoke("GetGeneralCategoryCV", New Object(-1) {})
            ' Returns the reply text as received; any splitting or parsing of the list is left to
            ' the caller.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetGeneralCategoryCVAsync()
            ' The user state here is Nothing, the same as in every other parameterless Async
            ' overload in this class.
            Me.GetGeneralCategoryCVAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetGeneralCategoryCVAsync(ByVal userState As Object)
            ' Same one-time creation as in the other Async methods; the field is private and
            ' written only here.
            If (Me.GetGeneralCategoryCVOperationCompleted Is Nothing) Then
                Me.GetGeneralCategoryCVOperationCompleted = AddressOf Me.OnGetGeneralCategoryCVOperationCompleted
            End If
            ' A new zero-length array is built for each call; in VB an upper bound of -1 gives no
            ' elements.
            Me.InvokeAsync("GetGeneralCategoryCV", New Object(-1) {}, Me.GetGeneralCategoryCVOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetGeneralCategoryCVOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the result and any error of this call are dropped without
            ' notice.
            If (Not (Me.GetGeneralCategoryCVCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the base completion data in GetGeneralCategoryCVCompletedEventArgs so
                ' handlers get a String Result and not an Object array.
                RaiseEvent GetGeneralCategoryCVCompleted(Me, New GetGeneralCategoryCVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern as GetCensorCodeCV, for the sample medium list.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ODMCV/Service1/GetSampleMediumCV", RequestNamespace:="http://tempuri.org/ODMCV/Service1", ResponseNamespace:="http://tempuri.org/ODMCV/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSampleMediumCV() As String
            ' The operation name here and the SOAP action in the attribute must stay in step with
            ' the service; the name locates this method, and the action identifies the operation
            ' on the wire.
            Dim results() As Object = Me.Invoke("GetSampleMediumCV", New Object(-1) {})
            ' If the service sends an empty return element, the result may be an empty string or
            ' Nothing, and callers should allow for both.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetSampleMediumCVAsync()
            ' Forwards with Nothing, which the base class accepts as a user state.
            Me.GetSampleMediumCVAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetSampleMediumCVAsync(ByVal userState As Object)
            ' Tests the field before assigning it, so repeated calls do not replace the delegate
            ' already handed to earlier pending calls.
            If (Me.GetSampleMediumCVOperationCompleted Is Nothing) Then
                Me.GetSampleMediumCVOperationCompleted = AddressOf Me.OnGetSampleMediumCVOperationCompleted
            End If
            ' The call is queued, and the Completed event carries the outcome; exceptions from the
            ' request surface in the event's Error, not here.
            Me.InvokeAsync("GetSampleMediumCV", New Object(-1) {}, Me.GetSampleMediumCVOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSampleMediumCVOperationCompleted(ByVal arg As Object)
            ' Reads the hidden event field directly because VB offers no other way to test for
            ' attached handlers inside the class.
            If (Not (Me.GetSampleMediumCVCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A new arguments object is built for each completion, so handlers never share one
                ' between calls.
                RaiseEvent GetSampleMediumCVCompleted(Me, New GetSampleMediumCVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern as GetCensorCodeCV, for the sample type list.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ODMCV/Service1/GetSampleTypeCV", RequestNamespace:="http://tempuri.org/ODMCV/Service1", ResponseNamespace:="http://tempuri.org/ODMCV/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSampleTypeCV() As String
            ' A SOAP fault from the service surfaces as an exception thrown from Invoke, and
            ' nothing after this line runs.
            Dim results() As Object = Me.Invoke("GetSampleTypeCV", New Object(-1) {})
            ' The conversion to String is done at run time on the Object element.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetSampleTypeCVAsync()
            ' Convenience overload for callers that do not need to match completions to calls.
            Me.GetSampleTypeCVAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetSampleTypeCVAsync(ByVal userState As Object)
            ' The first call stores the delegate that later calls reuse.
            If (Me.GetSampleTypeCVOperationCompleted Is Nothing) Then
                Me.GetSampleTypeCVOperationCompleted = AddressOf Me.OnGetSampleTypeCVOperationCompleted
            End If
            ' The last argument is stored by the base class and returned as UserState in the event
            ' arguments.
            Me.InvokeAsync("GetSampleTypeCV", New Object(-1) {}, Me.GetSampleTypeCVOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSampleTypeCVOperationCompleted(ByVal arg As Object)
            ' The event is raised only when a handler exists at the moment the reply is processed.
            If (Not (Me.GetSampleTypeCVCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' All four pieces of completion data are passed on unchanged, so handlers see
                ' exactly what the base class reported.
                RaiseEvent GetSampleTypeCVCompleted(Me, New GetSampleTypeCVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern as GetCensorCodeCV, for the topic category list.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ODMCV/Service1/GetTopicCategoryCV", RequestNamespace:="http://tempuri.org/ODMCV/Service1", ResponseNamespace:="http://tempuri.org/ODMCV/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTopicCategoryCV() As String
            ' Needs no input; the request body holds only the wrapper element named after the
            ' operation.
            Dim results() As Object = Me.Invoke("GetTopicCategoryCV", New Object(-1) {})
            ' The single return value is at index 0 of the results array.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetTopicCategoryCVAsync()
            ' Nothing as the user state means the completion arguments carry Nothing in UserState.
            Me.GetTopicCategoryCVAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetTopicCategoryCVAsync(ByVal userState As Object)
            ' The handler delegate is created here once and kept for this instance's lifetime.
            If (Me.GetTopicCategoryCVOperationCompleted Is Nothing) Then
                Me.GetTopicCategoryCVOperationCompleted = AddressOf Me.OnGetTopicCategoryCVOperationCompleted
            End If
            ' The operation name matches the method GetTopicCategoryCV, so both forms send the
            ' same request.
            Me.InvokeAsync("GetTopicCategoryCV", New Object(-1) {}, Me.GetTopicCategoryCVOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetTopicCategoryCVOperationCompleted(ByVal arg As Object)
            ' Without this check, RaiseEvent would have no handler to call, and the arguments
            ' object would be built for nothing.
            If (Not (Me.GetTopicCategoryCVCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This instance is the sender, so a handler shared between several clients can
                ' tell which one completed.
                RaiseEvent GetTopicCategoryCVCompleted(Me, New GetTopicCategoryCVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern as GetCensorCodeCV, for the value type list.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ODMCV/Service1/GetValueTypeCV", RequestNamespace:="http://tempuri.org/ODMCV/Service1", ResponseNamespace:="http://tempuri.org/ODMCV/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetValueTypeCV() As String
            ' Synchronous counterpart of GetValueTypeCVAsync. Both build the same request and
            ' differ only in how the reply is delivered.
            Dim results() As Object = Me.Invoke("GetValueTypeCV", New Object(-1) {})
            ' Any value other than a string in element 0 is converted by CType and may throw.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetValueTypeCVAsync()
            ' Calls the overload below with Nothing.
            Me.GetValueTypeCVAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetValueTypeCVAsync(ByVal userState As Object)
            ' The delegate field is filled on demand the first time.
            If (Me.GetValueTypeCVOperationCompleted Is Nothing) Then
                Me.GetValueTypeCVOperationCompleted = AddressOf Me.OnGetValueTypeCVOperationCompleted
            End If
            ' Any number of calls may be started; each one posts its own completion to the shared
            ' delegate.
            Me.InvokeAsync("GetValueTypeCV", New Object(-1) {}, Me.GetValueTypeCVOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetValueTypeCVOperationCompleted(ByVal arg As Object)
            ' Handlers attached at completion time decide whether this call is reported.
            If (Not (Me.GetValueTypeCVCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Typed arguments expose the reply as GetValueTypeCVCompletedEventArgs.Result.
                RaiseEvent GetValueTypeCVCompleted(Me, New GetValueTypeCVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern as GetCensorCodeCV, for the variable name list.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ODMCV/Service1/GetVariableNameCV", RequestNamespace:="http://tempuri.org/ODMCV/Service1", ResponseNamespace:="http://tempuri.org/ODMCV/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetVariableNameCV() As String
            ' Sends the request and waits; the timeout and the proxy come from the base-class
            ' settings of this instance.
            Dim results() As Object = Me.Invoke("GetVariableNameCV", New Object(-1) {})
            ' Returns the service's variable name list exactly as sent, as a single string.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetVariableNameCVAsync()
            ' No user state is attached to this call.
            Me.GetVariableNameCVAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetVariableNameCVAsync(ByVal userState As Object)
            ' Lazily created once, then reused by every later GetVariableNameCVAsync call.
            If (Me.GetVariableNameCVOperationCompleted Is Nothing) Then
                Me.GetVariableNameCVOperationCompleted = AddressOf Me.OnGetVariableNameCVOperationCompleted
            End If
            ' Shares the operation name with GetVariableNameCV, so the request is identical to the
            ' blocking form.
            Me.InvokeAsync("GetVariableNameCV", New Object(-1) {}, Me.GetVariableNameCVOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetVariableNameCVOperationCompleted(ByVal arg As Object)
            ' Skips all work when no code is listening for this operation.
            If (Not (Me.GetVariableNameCVCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results are passed on unread; reading them happens later, through the Result
                ' property.
                RaiseEvent GetVariableNameCVCompleted(Me, New GetVariableNameCVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern as GetCensorCodeCV, for the vertical datum list.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ODMCV/Service1/GetVerticalDatumCV", RequestNamespace:="http://tempuri.org/ODMCV/Service1", ResponseNamespace:="http://tempuri.org/ODMCV/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetVerticalDatumCV() As String
            ' Blocking call; the whole reply is read before this line returns.
            Dim results() As Object = Me.Invoke("GetVerticalDatumCV", New Object(-1) {})
            ' Element 0 holds the reply text.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetVerticalDatumCVAsync()
            ' Delegates to the overload that takes a user state.
            Me.GetVerticalDatumCVAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetVerticalDatumCVAsync(ByVal userState As Object)
            ' The field starts as Nothing and is set on the first call.
            If (Me.GetVerticalDatumCVOperationCompleted Is Nothing) Then
                Me.GetVerticalDatumCVOperationCompleted = AddressOf Me.OnGetVerticalDatumCVOperationCompleted
            End If
            ' The callback runs on the context captured here, so a call started on the UI thread
            ' completes there.
            Me.InvokeAsync("GetVerticalDatumCV", New Object(-1) {}, Me.GetVerticalDatumCVOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetVerticalDatumCVOperationCompleted(ByVal arg As Object)
            ' Completion is reported only if a handler is attached at this moment.
            If (Not (Me.GetVerticalDatumCVCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the base data in the typed arguments for this operation.
                RaiseEvent GetVerticalDatumCVCompleted(Me, New GetVerticalDatumCVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern as GetCensorCodeCV, for the quality-control levels.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ODMCV/Service1/GetQualityControlLevels", RequestNamespace:="http://tempuri.org/ODMCV/Service1", ResponseNamespace:="http://tempuri.org/ODMCV/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetQualityControlLevels() As String
            ' The method and operation name lack the CV suffix that most of the other operations
            ' carry, so the string here must use the same form.
            Dim results() As Object = Me.Invoke("GetQualityControlLevels", New Object(-1) {})
            ' As with the other operations, a one-element array holds the text result.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetQualityControlLevelsAsync()
            ' Uses Nothing as the user state.
            Me.GetQualityControlLevelsAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetQualityControlLevelsAsync(ByVal userState As Object)
            ' Creates the completion delegate on first use.
            If (Me.GetQualityControlLevelsOperationCompleted Is Nothing) Then
                Me.GetQualityControlLevelsOperationCompleted = AddressOf Me.OnGetQualityControlLevelsOperationCompleted
            End If
            ' The operation name must match the method GetQualityControlLevels exactly, including
            ' the missing suffix.
            Me.InvokeAsync("GetQualityControlLevels", New Object(-1) {}, Me.GetQualityControlLevelsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetQualityControlLevelsOperationCompleted(ByVal arg As Object)
            ' The backing field here is GetQualityControlLevelsCompletedEvent, so renaming the
            ' event means renaming this reference too.
            If (Not (Me.GetQualityControlLevelsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Builds GetQualityControlLevelsCompletedEventArgs, whose Result throws if the
                ' call failed or was cancelled.
                RaiseEvent GetQualityControlLevelsCompleted(Me, New GetQualityControlLevelsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern as GetCensorCodeCV, for the spatial references.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ODMCV/Service1/GetSpatialReferences", RequestNamespace:="http://tempuri.org/ODMCV/Service1", ResponseNamespace:="http://tempuri.org/ODMCV/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSpatialReferences() As String
            ' Sends a request without parameters and blocks until the spatial reference list
            ' arrives.
            Dim results() As Object = Me.Invoke("GetSpatialReferences", New Object(-1) {})
            ' Returns element 0 as a string.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetSpatialReferencesAsync()
            ' Forwards with a Nothing user state.
            Me.GetSpatialReferencesAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetSpatialReferencesAsync(ByVal userState As Object)
            ' One delegate per operation, created on the first Async call.
            If (Me.GetSpatialReferencesOperationCompleted Is Nothing) Then
                Me.GetSpatialReferencesOperationCompleted = AddressOf Me.OnGetSpatialReferencesOperationCompleted
            End If
            ' Queued call; the outcome arrives through GetSpatialReferencesCompleted.
            Me.InvokeAsync("GetSpatialReferences", New Object(-1) {}, Me.GetSpatialReferencesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSpatialReferencesOperationCompleted(ByVal arg As Object)
            ' Completion data is dropped if nothing is listening.
            If (Not (Me.GetSpatialReferencesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes this client as the sender together with the typed arguments.
                RaiseEvent GetSpatialReferencesCompleted(Me, New GetSpatialReferencesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern as GetCensorCodeCV, for the units list.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ODMCV/Service1/GetUnits", RequestNamespace:="http://tempuri.org/ODMCV/Service1", ResponseNamespace:="http://tempuri.org/ODMCV/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUnits() As String
            ' Blocking request for the units list; errors surface as exceptions from Invoke.
            Dim results() As Object = Me.Invoke("GetUnits", New Object(-1) {})
            ' Reads the single return value.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetUnitsAsync()
            ' Forwards with Nothing as the user state.
            Me.GetUnitsAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetUnitsAsync(ByVal userState As Object)
            ' The same lazy creation step as in every other Async method here.
            If (Me.GetUnitsOperationCompleted Is Nothing) Then
                Me.GetUnitsOperationCompleted = AddressOf Me.OnGetUnitsOperationCompleted
            End If
            ' Starts the units request without waiting for the reply.
            Me.InvokeAsync("GetUnits", New Object(-1) {}, Me.GetUnitsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetUnitsOperationCompleted(ByVal arg As Object)
            ' The hidden field GetUnitsCompletedEvent is Nothing when no handler is attached.
            If (Not (Me.GetUnitsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises GetUnitsCompleted with the base completion data wrapped in the typed
                ' arguments.
                RaiseEvent GetUnitsCompleted(Me, New GetUnitsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels only the pending call started with this same user state. A cancelled call still
        ''' raises its Completed event, with Cancelled set to True.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base class unchanged. Because the method is shadowed, a call made
            ' through a base-class reference runs the same base method directly.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Tells the constructor and the Url setter whether a URL points at this machine on port
        ''' 1024 or higher, and their credential choices depend on the answer.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' A missing URL is treated as not local, so no credentials are switched on for it.
                Return false
            End If
            ' A relative or malformed URL makes the Uri constructor throw a UriFormatException,
            ' both here and in the constructor and Url setter that call this.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both tests must pass. Host localhost with port 8080 gives True. Host localhost with
            ' no port given uses the scheme default, 80 for http, so it gives False. LOCALHOST
            ' with port 5000 gives True because case is ignored. A numeric loopback address gives
            ' False because only the host name text is compared.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            ' Any other host, or a localhost port below 1024, ends here.
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Handler type for GetQualityControlLevelsCompleted. The sender is the ODMCV instance, and e
    ''' carries the typed result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetQualityControlLevelsCompletedEventHandler(ByVal sender As Object, ByVal e As GetQualityControlLevelsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetQualityControlLevelsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the results array passed in by the client's completion method; only element 0 is
        ''' ever read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly creates these arguments.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class stores the error, the cancelled flag and the user state that
            ' RaiseExceptionIfNecessary and the public properties read.
            MyBase.New(exception, cancelled, userState)
            ' Keeps a reference to the array passed in; an array assignment in VB does not copy
            ' its elements.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws instead of returning if the call failed or was cancelled, so handlers
                ' should check Error and Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary
                ' The service's text result is the first element of the results array.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetCensorCodeCVCompletedEventHandler(ByVal sender As Object, ByVal e As GetCensorCodeCVCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCensorCodeCVCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results array for the censor code reply; element 0 holds the text.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor; within this file only OnGetCensorCodeCVOperationCompleted creates
        ''' this type.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Passes error, cancelled and user state to AsyncCompletedEventArgs, which exposes
            ' them as read-only properties.
            MyBase.New(exception, cancelled, userState)
            ' Stored for the Result property.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Runs before the array is indexed, so a failed or cancelled call throws here and
                ' never reaches the index below.
                Me.RaiseExceptionIfNecessary
                ' Returns the censor code list text.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetDataTypeCVCompletedEventHandler(ByVal sender As Object, ByVal e As GetDataTypeCVCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDataTypeCVCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results array for the data type reply.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Created only by OnGetDataTypeCVOperationCompleted within this file.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps the completion status.
            MyBase.New(exception, cancelled, userState)
            ' Stored unchanged for Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws on error or cancellation before any result is returned.
                Me.RaiseExceptionIfNecessary
                ' Reads element 0 as the data type list text.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetGeneralCategoryCVCompletedEventHandler(ByVal sender As Object, ByVal e As GetGeneralCategoryCVCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetGeneralCategoryCVCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the general category reply as received from the base class.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Built once per completed call.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Status fields go to the base class.
            MyBase.New(exception, cancelled, userState)
            ' The array reference is kept for Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Ensures that Result is never read from a failed or cancelled call.
                Me.RaiseExceptionIfNecessary
                ' Returns the general category text.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetSampleMediumCVCompletedEventHandler(ByVal sender As Object, ByVal e As GetSampleMediumCVCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSampleMediumCVCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results array for the sample medium reply.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Created by OnGetSampleMediumCVOperationCompleted.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Passes the completion status to the base class.
            MyBase.New(exception, cancelled, userState)
            ' Stored for the typed Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws first if Error is set or Cancelled is True.
                Me.RaiseExceptionIfNecessary
                ' Converts element 0 to String.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetSampleTypeCVCompletedEventHandler(ByVal sender As Object, ByVal e As GetSampleTypeCVCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSampleTypeCVCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results array for the sample type reply.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Created by OnGetSampleTypeCVOperationCompleted.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class stores the status.
            MyBase.New(exception, cancelled, userState)
            ' Kept for Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Checks the status before the array is touched.
                Me.RaiseExceptionIfNecessary
                ' Returns the sample type text.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetTopicCategoryCVCompletedEventHandler(ByVal sender As Object, ByVal e As GetTopicCategoryCVCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetTopicCategoryCVCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results array for the topic category reply.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Created by OnGetTopicCategoryCVOperationCompleted.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Passes the status to the base class.
            MyBase.New(exception, cancelled, userState)
            ' Kept for Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws for a failed or cancelled call.
                Me.RaiseExceptionIfNecessary
                ' Returns the topic category text.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetValueTypeCVCompletedEventHandler(ByVal sender As Object, ByVal e As GetValueTypeCVCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetValueTypeCVCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results array for the value type reply.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Created by OnGetValueTypeCVOperationCompleted.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class holds error, cancelled and user state.
            MyBase.New(exception, cancelled, userState)
            ' Kept for Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Status check before reading.
                Me.RaiseExceptionIfNecessary
                ' Returns the value type text.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetVariableNameCVCompletedEventHandler(ByVal sender As Object, ByVal e As GetVariableNameCVCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetVariableNameCVCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results array for the variable name reply.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Created by OnGetVariableNameCVOperationCompleted.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Passes the status to the base class.
            MyBase.New(exception, cancelled, userState)
            ' Kept for Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws if the request failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Returns the variable name text.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetVerticalDatumCVCompletedEventHandler(ByVal sender As Object, ByVal e As GetVerticalDatumCVCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetVerticalDatumCVCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results array for the vertical datum reply.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Created by OnGetVerticalDatumCVOperationCompleted.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class stores the status.
            MyBase.New(exception, cancelled, userState)
            ' Kept for Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' The status check comes first.
                Me.RaiseExceptionIfNecessary
                ' Returns the vertical datum text.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetSpatialReferencesCompletedEventHandler(ByVal sender As Object, ByVal e As GetSpatialReferencesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSpatialReferencesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results array for the spatial reference reply.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Created by OnGetSpatialReferencesOperationCompleted.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Passes the status to the base class.
            MyBase.New(exception, cancelled, userState)
            ' Kept for Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws for a failed or cancelled call.
                Me.RaiseExceptionIfNecessary
                ' Returns the spatial reference text.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetUnitsCompletedEventHandler(ByVal sender As Object, ByVal e As GetUnitsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUnitsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results array for the units reply.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Created by OnGetUnitsOperationCompleted.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class stores the status.
            MyBase.New(exception, cancelled, userState)
            ' Kept for Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Status check before reading.
                Me.RaiseExceptionIfNecessary
                ' Returns the units text.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetSpeciationCVCompletedEventHandler(ByVal sender As Object, ByVal e As GetSpeciationCVCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSpeciationCVCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds a results array whose element 0 is the text result, in the same layout as the
        ''' other argument classes.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly can build these arguments.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Stores the completion status in the base class.
            MyBase.New(exception, cancelled, userState)
            ' Kept by reference for Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws if the error or cancelled status was set.
                Me.RaiseExceptionIfNecessary
                ' Returns element 0 as a string.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
End Namespace
