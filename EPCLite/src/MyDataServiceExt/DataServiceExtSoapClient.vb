' Wraps a WCF SOAP channel to a data service and gives each remote operation three calling styles:
' a blocking call, a Begin/End pair that forwards straight to the channel, and an ...Async method
' that reports through a ...Completed event. Each ...Async method hands ClientBase.InvokeAsync
' three delegates. OnBegin unpacks a boxed argument array and calls Begin, OnEnd calls End and
' boxes the reply into a one-element array, and On...Completed turns ClientBase's completion
' arguments into the typed event arguments. Blocking calls such as GetFile, GetData and ClearCache
' run the channel call inside WithoutContext, which clears the thread's SynchronizationContext for
' the call and restores it afterwards. Besides ClientBase's channel, the instance holds the event
' handlers and the lazily created delegates, one triple per operation.
Namespace MyDataServiceExt
    
    ''' <summary>
    ''' The debugger steps over the members of this class. ClientBase supplies the Channel property
    ''' and the InvokeAsync machinery, and the class also implements the contract interface, so
    ''' callers may hold it as that interface and still reach the context handling below.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class DataServiceExtSoapClient
        Inherits System.ServiceModel.ClientBase(Of EPCLite.MyDataServiceExt.DataServiceExtSoap)
        Implements EPCLite.MyDataServiceExt.DataServiceExtSoap
        
        ''' <summary>
        ''' Mono's HttpWebRequest can post the completion of a blocking WCF call to the calling
        ''' thread's SynchronizationContext; on the UI thread, which waits for that call, it never
        ''' runs. The blocking calls are made without that context.
        ''' </summary>
        Private Function WithoutContext(Of T)(ByVal operation As Func(Of T)) As T
            ' The current context is saved first so it can be put back. On a thread with no
            ' context it is Nothing and is restored as Nothing.
            Dim context = System.Threading.SynchronizationContext.Current
            ' With no current context, anything the call posts while it runs falls back to the
            ' default scheduling instead of queuing on the thread that is blocked waiting for the
            ' reply.
            System.Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
            Try
                ' The operation runs synchronously on this thread, so the context is cleared for
                ' exactly its duration. Nested calls each save and restore in turn, innermost
                ' first.
                Return operation()
            Finally
                ' Restoring in Finally puts the caller's context back even when the channel call
                ' throws a fault or communication exception, so the calling thread does not stay
                ' without its context after a failed call.
                System.Threading.SynchronizationContext.SetSynchronizationContext(context)
            End Try
        End Function
        
        ''' <summary>
        ''' Action form for operations without a result, such as ClearCache. It wraps the action in
        ''' a function that returns Nothing, so the save-and-restore logic lives in one place.
        ''' </summary>
        Private Sub WithoutContext(ByVal operation As Action)
            WithoutContext(Function() As Object
                               ' The action's exceptions pass through the wrapper unchanged, and
                               ' the Finally in the generic version still restores the context.
                               operation()
                               Return Nothing
                           End Function)
        End Sub
        
        ''' <summary>
        ''' Delegates for the asynchronous GetFile path. They are created on the first GetFileAsync
        ''' call and reused after that, and every operation below keeps the same begin, end and
        ''' completed triple.
        ''' </summary>
        Private onBeginGetFileDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Points at OnEndGetFile, which ClientBase calls with the IAsyncResult once the channel
        ''' has finished.
        ''' </summary>
        Private onEndGetFileDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Callback that ClientBase posts through the captured context after the call ends. It
        ''' receives the InvokeAsyncCompletedEventArgs as its state object.
        ''' </summary>
        Private onGetFileCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' GetData's triple carries five boxed inputs per call.
        ''' </summary>
        Private onBeginGetDataDelegate As BeginOperationDelegate
        
        Private onEndGetDataDelegate As EndOperationDelegate
        
        Private onGetDataCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetDataSetDelegate As BeginOperationDelegate
        
        Private onEndGetDataSetDelegate As EndOperationDelegate
        
        Private onGetDataSetCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' GetBlob's triple carries two boxed inputs, storage and args.
        ''' </summary>
        Private onBeginGetBlobDelegate As BeginOperationDelegate
        
        Private onEndGetBlobDelegate As EndOperationDelegate
        
        Private onGetBlobCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetValueDelegate As BeginOperationDelegate
        
        Private onEndGetValueDelegate As EndOperationDelegate
        
        Private onGetValueCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginExecuteDelegate As BeginOperationDelegate
        
        Private onEndExecuteDelegate As EndOperationDelegate
        
        Private onExecuteCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' BatchExecute's triple works on the unwrapped storage, method and byte-array form, not on
        ''' the request message.
        ''' </summary>
        Private onBeginBatchExecuteDelegate As BeginOperationDelegate
        
        Private onEndBatchExecuteDelegate As EndOperationDelegate
        
        Private onBatchExecuteCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' GetServerTime's triple takes no inputs, so its begin delegate ignores the argument
        ''' array.
        ''' </summary>
        Private onBeginGetServerTimeDelegate As BeginOperationDelegate
        
        Private onEndGetServerTimeDelegate As EndOperationDelegate
        
        Private onGetServerTimeCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' ClearCache's end delegate yields no results array, and its completed callback builds
        ''' plain AsyncCompletedEventArgs.
        ''' </summary>
        Private onBeginClearCacheDelegate As BeginOperationDelegate
        
        Private onEndClearCacheDelegate As EndOperationDelegate
        
        Private onClearCacheCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Uses the endpoint configured for the contract in the application's configuration.
        ''' ClientBase throws if none, or more than one, is defined for it.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a named endpoint element from configuration, which supplies both the address and
        ''' the binding.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes the binding and settings from the named endpoint element but sends to
        ''' remoteAddress instead of the configured address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client entirely in code with the given binding and address, with no
        ''' configuration lookup.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Completed events are raised through the SynchronizationContext that was current when the
        ''' matching ...Async method was called. A call started on the UI thread therefore reports
        ''' back on that thread.
        ''' </summary>
        Public Event GetFileCompleted As System.EventHandler(Of EPCLite.MyDataServiceExt.GetFileCompletedEventArgs)
        
        Public Event GetDataCompleted As System.EventHandler(Of EPCLite.MyDataServiceExt.GetDataCompletedEventArgs)
        
        Public Event GetDataSetCompleted As System.EventHandler(Of EPCLite.MyDataServiceExt.GetDataSetCompletedEventArgs)
        
        Public Event GetBlobCompleted As System.EventHandler(Of EPCLite.MyDataServiceExt.GetBlobCompletedEventArgs)
        
        Public Event GetValueCompleted As System.EventHandler(Of EPCLite.MyDataServiceExt.GetValueCompletedEventArgs)
        
        Public Event ExecuteCompleted As System.EventHandler(Of EPCLite.MyDataServiceExt.ExecuteCompletedEventArgs)
        
        Public Event BatchExecuteCompleted As System.EventHandler(Of EPCLite.MyDataServiceExt.BatchExecuteCompletedEventArgs)
        
        Public Event GetServerTimeCompleted As System.EventHandler(Of EPCLite.MyDataServiceExt.GetServerTimeCompletedEventArgs)
        
        ''' <summary>
        ''' ClearCache has no result, so its event uses the plain AsyncCompletedEventArgs, which
        ''' carry only the error, the cancellation flag and the user state.
        ''' </summary>
        Public Event ClearCacheCompleted As System.EventHandler(Of System.ComponentModel.AsyncCompletedEventArgs)
        
        ''' <summary>
        ''' Blocking read. The lambda defers the channel call so WithoutContext can run it with the
        ''' context cleared, and any fault reaches the caller after the context has been restored.
        ''' </summary>
        Public Function GetFile(ByVal storage As String, ByVal relativePath As String) As EPCLite.MyDataServiceExt.DataResponse Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.GetFile
            Return WithoutContext(Function() Me.Channel.GetFile(storage, relativePath))
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetFile(ByVal storage As String, ByVal relativePath As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.BeginGetFile
            ' Forwards straight to the channel without clearing the context. The caller owns the
            ' IAsyncResult and must pass it to EndGetFile to obtain the response or the fault.
            Return MyBase.Channel.BeginGetFile(storage, relativePath, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetFile(ByVal result As System.IAsyncResult) As EPCLite.MyDataServiceExt.DataResponse Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.EndGetFile
            ' Blocks until the call completes if it has not yet done so, and rethrows any fault
            ' from the exchange.
            Return MyBase.Channel.EndGetFile(result)
        End Function
        
        ''' <summary>
        ''' Called by ClientBase.InvokeAsync with the array built in GetFileAsync. The indices here
        ''' must match that array's order, storage at 0 and relativePath at 1, or the values are
        ''' swapped.
        ''' </summary>
        Private Function OnBeginGetFile(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim storage As String = CType(inValues(0),String)
            Dim relativePath As String = CType(inValues(1),String)
            Return Me.BeginGetFile(storage, relativePath, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Runs once the channel completes. An exception from EndGetFile propagates out of this
        ''' method to ClientBase, which reports it as the event's Error instead of throwing it at
        ''' the caller.
        ''' </summary>
        Private Function OnEndGetFile(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As EPCLite.MyDataServiceExt.DataResponse = Me.EndGetFile(result)
            ' ClientBase passes this array on as Results, so the DataResponse sits at index 0 of
            ' the results the event arguments receive.
            Return New Object() {retVal}
        End Function
        
        Private Sub OnGetFileCompleted(ByVal state As Object)
            ' GetFileCompletedEvent is the hidden delegate field that VB creates for the event.
            ' Testing it skips the cast and the allocation when nobody has subscribed, and the
            ' completion is then dropped.
            If (Not (Me.GetFileCompletedEvent) Is Nothing) Then
                ' The state object is the InvokeAsyncCompletedEventArgs that ClientBase built from
                ' OnEndGetFile's array or from the caught exception.
                Dim e As System.ServiceModel.ClientBase(Of EPCLite.MyDataServiceExt.DataServiceExtSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of EPCLite.MyDataServiceExt.DataServiceExtSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetFileCompleted(Me, New EPCLite.MyDataServiceExt.GetFileCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as the user state, so the event's UserState is Nothing. Use the other
        ''' overload to tell overlapping calls apart.
        ''' </summary>
        Public Overloads Sub GetFileAsync(ByVal storage As String, ByVal relativePath As String)
            Me.GetFileAsync(storage, relativePath, Nothing)
        End Sub
        
        Public Overloads Sub GetFileAsync(ByVal storage As String, ByVal relativePath As String, ByVal userState As Object)
            ' The delegates are created once per client and kept in fields, so repeated calls
            ' reuse the same three instances.
            If (Me.onBeginGetFileDelegate Is Nothing) Then
                Me.onBeginGetFileDelegate = AddressOf Me.OnBeginGetFile
            End If
            If (Me.onEndGetFileDelegate Is Nothing) Then
                Me.onEndGetFileDelegate = AddressOf Me.OnEndGetFile
            End If
            If (Me.onGetFileCompletedDelegate Is Nothing) Then
                Me.onGetFileCompletedDelegate = AddressOf Me.OnGetFileCompleted
            End If
            ' ClientBase starts the call and returns at once. The result arrives only through
            ' GetFileCompleted, and userState travels unchanged into the event arguments.
            MyBase.InvokeAsync(Me.onBeginGetFileDelegate, New Object() {storage, relativePath}, Me.onEndGetFileDelegate, Me.onGetFileCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Sends the storage, the method name, the argument array and a cache key with its lifetime
        ''' in minutes, and returns a DataResponse. The cache values are passed to the service
        ''' unchanged.
        ''' </summary>
        Public Function GetData(ByVal storage As String, ByVal method As String, ByVal args() As Object, ByVal cacheKey As String, ByVal cacheDurationMinutes As Integer) As EPCLite.MyDataServiceExt.DataResponse Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.GetData
            Return WithoutContext(Function() Me.Channel.GetData(storage, method, args, cacheKey, cacheDurationMinutes))
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetData(ByVal storage As String, ByVal method As String, ByVal args() As Object, ByVal cacheKey As String, ByVal cacheDurationMinutes As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.BeginGetData
            ' The five values go to the channel in the contract's order, with the callback and
            ' state appended.
            Return MyBase.Channel.BeginGetData(storage, method, args, cacheKey, cacheDurationMinutes, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetData(ByVal result As System.IAsyncResult) As EPCLite.MyDataServiceExt.DataResponse Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.EndGetData
            Return MyBase.Channel.EndGetData(result)
        End Function
        
        ''' <summary>
        ''' Unpacks the five values in the order GetDataAsync packs them. For example, {"s", "m",
        ''' args, "k", 5} yields storage "s", method "m", cacheKey "k" and cacheDurationMinutes 5.
        ''' </summary>
        Private Function OnBeginGetData(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim storage As String = CType(inValues(0),String)
            Dim method As String = CType(inValues(1),String)
            Dim args() As Object = CType(inValues(2),Object())
            Dim cacheKey As String = CType(inValues(3),String)
            ' CType converts the boxed value in slot 4 back to Integer.
            Dim cacheDurationMinutes As Integer = CType(inValues(4),Integer)
            Return Me.BeginGetData(storage, method, args, cacheKey, cacheDurationMinutes, callback, asyncState)
        End Function
        
        Private Function OnEndGetData(ByVal result As System.IAsyncResult) As Object()
            ' An exception thrown by EndGetData leaves this method before the array is built, and
            ' ClientBase reports it as GetDataCompleted's Error.
            Dim retVal As EPCLite.MyDataServiceExt.DataResponse = Me.EndGetData(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnGetDataCompleted(ByVal state As Object)
            ' With no subscriber the completion is dropped, and the response and any error go
            ' unseen.
            If (Not (Me.GetDataCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of EPCLite.MyDataServiceExt.DataServiceExtSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of EPCLite.MyDataServiceExt.DataServiceExtSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetDataCompleted(Me, New EPCLite.MyDataServiceExt.GetDataCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub GetDataAsync(ByVal storage As String, ByVal method As String, ByVal args() As Object, ByVal cacheKey As String, ByVal cacheDurationMinutes As Integer)
            Me.GetDataAsync(storage, method, args, cacheKey, cacheDurationMinutes, Nothing)
        End Sub
        
        Public Overloads Sub GetDataAsync(ByVal storage As String, ByVal method As String, ByVal args() As Object, ByVal cacheKey As String, ByVal cacheDurationMinutes As Integer, ByVal userState As Object)
            If (Me.onBeginGetDataDelegate Is Nothing) Then
                Me.onBeginGetDataDelegate = AddressOf Me.OnBeginGetData
            End If
            If (Me.onEndGetDataDelegate Is Nothing) Then
                Me.onEndGetDataDelegate = AddressOf Me.OnEndGetData
            End If
            If (Me.onGetDataCompletedDelegate Is Nothing) Then
                Me.onGetDataCompletedDelegate = AddressOf Me.OnGetDataCompleted
            End If
            ' The args array is stored by reference inside the boxed array, not copied, and
            ' OnBeginGetData receives that same reference.
            MyBase.InvokeAsync(Me.onBeginGetDataDelegate, New Object() {storage, method, args, cacheKey, cacheDurationMinutes}, Me.onEndGetDataDelegate, Me.onGetDataCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Takes the same parameters as GetData, but the reply is a DataSetResponse, and it also
        ''' clears the context for the duration of the call.
        ''' </summary>
        Public Function GetDataSet(ByVal storage As String, ByVal method As String, ByVal args() As Object, ByVal cacheKey As String, ByVal cacheDurationMinutes As Integer) As EPCLite.MyDataServiceExt.DataSetResponse Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.GetDataSet
            Return WithoutContext(Function() Me.Channel.GetDataSet(storage, method, args, cacheKey, cacheDurationMinutes))
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetDataSet(ByVal storage As String, ByVal method As String, ByVal args() As Object, ByVal cacheKey As String, ByVal cacheDurationMinutes As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.BeginGetDataSet
            ' Unlike the blocking GetDataSet, this path does not pass through WithoutContext.
            Return MyBase.Channel.BeginGetDataSet(storage, method, args, cacheKey, cacheDurationMinutes, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetDataSet(ByVal result As System.IAsyncResult) As EPCLite.MyDataServiceExt.DataSetResponse Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.EndGetDataSet
            Return MyBase.Channel.EndGetDataSet(result)
        End Function
        
        ''' <summary>
        ''' Shares GetData's five-slot layout, so a change to GetDataSetAsync's array must be
        ''' mirrored here.
        ''' </summary>
        Private Function OnBeginGetDataSet(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim storage As String = CType(inValues(0),String)
            Dim method As String = CType(inValues(1),String)
            Dim args() As Object = CType(inValues(2),Object())
            Dim cacheKey As String = CType(inValues(3),String)
            Dim cacheDurationMinutes As Integer = CType(inValues(4),Integer)
            Return Me.BeginGetDataSet(storage, method, args, cacheKey, cacheDurationMinutes, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Boxes the DataSetResponse as the single entry of Results.
        ''' </summary>
        Private Function OnEndGetDataSet(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As EPCLite.MyDataServiceExt.DataSetResponse = Me.EndGetDataSet(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Wraps the results, error, cancellation flag and user state in
        ''' GetDataSetCompletedEventArgs.
        ''' </summary>
        Private Sub OnGetDataSetCompleted(ByVal state As Object)
            If (Not (Me.GetDataSetCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of EPCLite.MyDataServiceExt.DataServiceExtSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of EPCLite.MyDataServiceExt.DataServiceExtSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetDataSetCompleted(Me, New EPCLite.MyDataServiceExt.GetDataSetCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub GetDataSetAsync(ByVal storage As String, ByVal method As String, ByVal args() As Object, ByVal cacheKey As String, ByVal cacheDurationMinutes As Integer)
            Me.GetDataSetAsync(storage, method, args, cacheKey, cacheDurationMinutes, Nothing)
        End Sub
        
        ''' <summary>
        ''' Reuses the cached triple, creating each delegate only when its field is still Nothing.
        ''' </summary>
        Public Overloads Sub GetDataSetAsync(ByVal storage As String, ByVal method As String, ByVal args() As Object, ByVal cacheKey As String, ByVal cacheDurationMinutes As Integer, ByVal userState As Object)
            If (Me.onBeginGetDataSetDelegate Is Nothing) Then
                Me.onBeginGetDataSetDelegate = AddressOf Me.OnBeginGetDataSet
            End If
            If (Me.onEndGetDataSetDelegate Is Nothing) Then
                Me.onEndGetDataSetDelegate = AddressOf Me.OnEndGetDataSet
            End If
            If (Me.onGetDataSetCompletedDelegate Is Nothing) Then
                Me.onGetDataSetCompletedDelegate = AddressOf Me.OnGetDataSetCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginGetDataSetDelegate, New Object() {storage, method, args, cacheKey, cacheDurationMinutes}, Me.onEndGetDataSetDelegate, Me.onGetDataSetCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' No method name is sent: only the storage and the argument array reach the service, and
        ''' the reply is a DataResponse.
        ''' </summary>
        Public Function GetBlob(ByVal storage As String, ByVal args() As Object) As EPCLite.MyDataServiceExt.DataResponse Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.GetBlob
            Return WithoutContext(Function() Me.Channel.GetBlob(storage, args))
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetBlob(ByVal storage As String, ByVal args() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.BeginGetBlob
            Return MyBase.Channel.BeginGetBlob(storage, args, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetBlob(ByVal result As System.IAsyncResult) As EPCLite.MyDataServiceExt.DataResponse Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.EndGetBlob
            Return MyBase.Channel.EndGetBlob(result)
        End Function
        
        ''' <summary>
        ''' Two slots: storage at 0 and args at 1, matching the array that GetBlobAsync builds.
        ''' </summary>
        Private Function OnBeginGetBlob(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim storage As String = CType(inValues(0),String)
            Dim args() As Object = CType(inValues(1),Object())
            Return Me.BeginGetBlob(storage, args, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the DataResponse as the single entry of Results.
        ''' </summary>
        Private Function OnEndGetBlob(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As EPCLite.MyDataServiceExt.DataResponse = Me.EndGetBlob(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnGetBlobCompleted(ByVal state As Object)
            ' The handler check guards the cast, so an unsubscribed client never touches the state
            ' object.
            If (Not (Me.GetBlobCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of EPCLite.MyDataServiceExt.DataServiceExtSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of EPCLite.MyDataServiceExt.DataServiceExtSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetBlobCompleted(Me, New EPCLite.MyDataServiceExt.GetBlobCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub GetBlobAsync(ByVal storage As String, ByVal args() As Object)
            Me.GetBlobAsync(storage, args, Nothing)
        End Sub
        
        ''' <summary>
        ''' Packs the two inputs and lets ClientBase run begin, end and completion in turn.
        ''' </summary>
        Public Overloads Sub GetBlobAsync(ByVal storage As String, ByVal args() As Object, ByVal userState As Object)
            If (Me.onBeginGetBlobDelegate Is Nothing) Then
                Me.onBeginGetBlobDelegate = AddressOf Me.OnBeginGetBlob
            End If
            If (Me.onEndGetBlobDelegate Is Nothing) Then
                Me.onEndGetBlobDelegate = AddressOf Me.OnEndGetBlob
            End If
            If (Me.onGetBlobCompletedDelegate Is Nothing) Then
                Me.onGetBlobCompletedDelegate = AddressOf Me.OnGetBlobCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginGetBlobDelegate, New Object() {storage, args}, Me.onEndGetBlobDelegate, Me.onGetBlobCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' GetValue and Execute share a signature, and both return a SimpleResponse. They differ
        ''' only in the contract operation they invoke.
        ''' </summary>
        Public Function GetValue(ByVal storage As String, ByVal method As String, ByVal args() As Object) As EPCLite.MyDataServiceExt.SimpleResponse Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.GetValue
            Return WithoutContext(Function() Me.Channel.GetValue(storage, method, args))
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetValue(ByVal storage As String, ByVal method As String, ByVal args() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.BeginGetValue
            Return MyBase.Channel.BeginGetValue(storage, method, args, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetValue(ByVal result As System.IAsyncResult) As EPCLite.MyDataServiceExt.SimpleResponse Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.EndGetValue
            Return MyBase.Channel.EndGetValue(result)
        End Function
        
        ''' <summary>
        ''' Three slots: storage, method and args, in the order GetValueAsync packs them.
        ''' </summary>
        Private Function OnBeginGetValue(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim storage As String = CType(inValues(0),String)
            Dim method As String = CType(inValues(1),String)
            Dim args() As Object = CType(inValues(2),Object())
            Return Me.BeginGetValue(storage, method, args, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The SimpleResponse is boxed into Results at index 0.
        ''' </summary>
        Private Function OnEndGetValue(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As EPCLite.MyDataServiceExt.SimpleResponse = Me.EndGetValue(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnGetValueCompleted(ByVal state As Object)
            If (Not (Me.GetValueCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of EPCLite.MyDataServiceExt.DataServiceExtSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of EPCLite.MyDataServiceExt.DataServiceExtSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetValueCompleted(Me, New EPCLite.MyDataServiceExt.GetValueCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub GetValueAsync(ByVal storage As String, ByVal method As String, ByVal args() As Object)
            Me.GetValueAsync(storage, method, args, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same three-slot layout as ExecuteAsync, but it uses GetValue's own delegate fields and
        ''' event.
        ''' </summary>
        Public Overloads Sub GetValueAsync(ByVal storage As String, ByVal method As String, ByVal args() As Object, ByVal userState As Object)
            If (Me.onBeginGetValueDelegate Is Nothing) Then
                Me.onBeginGetValueDelegate = AddressOf Me.OnBeginGetValue
            End If
            If (Me.onEndGetValueDelegate Is Nothing) Then
                Me.onEndGetValueDelegate = AddressOf Me.OnEndGetValue
            End If
            If (Me.onGetValueCompletedDelegate Is Nothing) Then
                Me.onGetValueCompletedDelegate = AddressOf Me.OnGetValueCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginGetValueDelegate, New Object() {storage, method, args}, Me.onEndGetValueDelegate, Me.onGetValueCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Blocking Execute, run with the context cleared, returning the service's SimpleResponse.
        ''' </summary>
        Public Function Execute(ByVal storage As String, ByVal method As String, ByVal args() As Object) As EPCLite.MyDataServiceExt.SimpleResponse Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.Execute
            Return WithoutContext(Function() Me.Channel.Execute(storage, method, args))
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginExecute(ByVal storage As String, ByVal method As String, ByVal args() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.BeginExecute
            Return MyBase.Channel.BeginExecute(storage, method, args, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndExecute(ByVal result As System.IAsyncResult) As EPCLite.MyDataServiceExt.SimpleResponse Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.EndExecute
            Return MyBase.Channel.EndExecute(result)
        End Function
        
        ''' <summary>
        ''' Reads the slots that ExecuteAsync filled, in the same order.
        ''' </summary>
        Private Function OnBeginExecute(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim storage As String = CType(inValues(0),String)
            Dim method As String = CType(inValues(1),String)
            Dim args() As Object = CType(inValues(2),Object())
            Return Me.BeginExecute(storage, method, args, callback, asyncState)
        End Function
        
        Private Function OnEndExecute(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As EPCLite.MyDataServiceExt.SimpleResponse = Me.EndExecute(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises ExecuteCompleted with the boxed SimpleResponse, or with the error ClientBase
        ''' caught.
        ''' </summary>
        Private Sub OnExecuteCompleted(ByVal state As Object)
            If (Not (Me.ExecuteCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of EPCLite.MyDataServiceExt.DataServiceExtSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of EPCLite.MyDataServiceExt.DataServiceExtSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent ExecuteCompleted(Me, New EPCLite.MyDataServiceExt.ExecuteCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub ExecuteAsync(ByVal storage As String, ByVal method As String, ByVal args() As Object)
            Me.ExecuteAsync(storage, method, args, Nothing)
        End Sub
        
        ''' <summary>
        ''' Each call starts a separate exchange. Overlapping calls are told apart only by the
        ''' userState that comes back in each event.
        ''' </summary>
        Public Overloads Sub ExecuteAsync(ByVal storage As String, ByVal method As String, ByVal args() As Object, ByVal userState As Object)
            If (Me.onBeginExecuteDelegate Is Nothing) Then
                Me.onBeginExecuteDelegate = AddressOf Me.OnBeginExecute
            End If
            If (Me.onEndExecuteDelegate Is Nothing) Then
                Me.onEndExecuteDelegate = AddressOf Me.OnEndExecute
            End If
            If (Me.onExecuteCompletedDelegate Is Nothing) Then
                Me.onExecuteCompletedDelegate = AddressOf Me.OnExecuteCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginExecuteDelegate, New Object() {storage, method, args}, Me.onEndExecuteDelegate, Me.onExecuteCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Contract-level form that takes the request message and clears the context like the other
        ''' blocking calls. The unwrapped overload below also ends up here, because it calls through
        ''' the interface, whose BatchExecute this method implements.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BatchExecute(ByVal request As EPCLite.MyDataServiceExt.BatchExecuteRequest) As EPCLite.MyDataServiceExt.BatchExecuteResponse Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.BatchExecute
            Return WithoutContext(Function() Me.Channel.BatchExecute(request))
        End Function
        
        ''' <summary>
        ''' Unwrapped form that packs the three values into a BatchExecuteRequest and returns the
        ''' BatchExecuteResult inside the reply. For example, BatchExecute(s, m, bytes) builds a
        ''' request with storage s, method m and argsDataSet bytes, then returns the reply's
        ''' BatchExecuteResult.
        ''' </summary>
        Public Function BatchExecute(ByVal storage As String, ByVal method As String, ByVal argsDataSet() As Byte) As EPCLite.MyDataServiceExt.SimpleResponse
            Dim inValue As EPCLite.MyDataServiceExt.BatchExecuteRequest = New EPCLite.MyDataServiceExt.BatchExecuteRequest()
            inValue.storage = storage
            inValue.method = method
            inValue.argsDataSet = argsDataSet
            ' Casting to the interface dispatches to the Implements method above. It does not
            ' recurse into this overload, whose parameters differ.
            Dim retVal As EPCLite.MyDataServiceExt.BatchExecuteResponse = CType(Me,EPCLite.MyDataServiceExt.DataServiceExtSoap).BatchExecute(inValue)
            Return retVal.BatchExecuteResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginBatchExecute(ByVal request As EPCLite.MyDataServiceExt.BatchExecuteRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.BeginBatchExecute
            Return MyBase.Channel.BeginBatchExecute(request, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Async counterpart of the unwrapped form. It builds the same request and starts it
        ''' through the interface's BeginBatchExecute, so its IAsyncResult can be ended with either
        ''' EndBatchExecute method.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginBatchExecute(ByVal storage As String, ByVal method As String, ByVal argsDataSet() As Byte, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim inValue As EPCLite.MyDataServiceExt.BatchExecuteRequest = New EPCLite.MyDataServiceExt.BatchExecuteRequest()
            inValue.storage = storage
            inValue.method = method
            inValue.argsDataSet = argsDataSet
            Return CType(Me,EPCLite.MyDataServiceExt.DataServiceExtSoap).BeginBatchExecute(inValue, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The interface's EndBatchExecute returns the response message, but the public name
        ''' EndBatchExecute is taken by the unwrapped method below. That method has the same
        ''' parameter and a different return type, and VB cannot overload on return type alone, so
        ''' the interface member is implemented under this longer name.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function MyDataServiceExt_DataServiceExtSoap_EndBatchExecute(ByVal result As System.IAsyncResult) As EPCLite.MyDataServiceExt.BatchExecuteResponse Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.EndBatchExecute
            Return MyBase.Channel.EndBatchExecute(result)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndBatchExecute(ByVal result As System.IAsyncResult) As EPCLite.MyDataServiceExt.SimpleResponse
            ' Through the interface this reaches the method above, then unwraps
            ' BatchExecuteResult. The IAsyncResult from either BeginBatchExecute overload is
            ' accepted, since both start the same channel call.
            Dim retVal As EPCLite.MyDataServiceExt.BatchExecuteResponse = CType(Me,EPCLite.MyDataServiceExt.DataServiceExtSoap).EndBatchExecute(result)
            Return retVal.BatchExecuteResult
        End Function
        
        ''' <summary>
        ''' Rebuilds the request from three slots, with argsDataSet cast back to a Byte array at
        ''' index 2, and starts it through the unwrapped BeginBatchExecute.
        ''' </summary>
        Private Function OnBeginBatchExecute(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim storage As String = CType(inValues(0),String)
            Dim method As String = CType(inValues(1),String)
            Dim argsDataSet() As Byte = CType(inValues(2),Byte())
            Return Me.BeginBatchExecute(storage, method, argsDataSet, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the unwrapped SimpleResponse, so the Results of BatchExecuteCompleted hold that
        ''' response, not the BatchExecuteResponse message.
        ''' </summary>
        Private Function OnEndBatchExecute(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As EPCLite.MyDataServiceExt.SimpleResponse = Me.EndBatchExecute(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnBatchExecuteCompleted(ByVal state As Object)
            If (Not (Me.BatchExecuteCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of EPCLite.MyDataServiceExt.DataServiceExtSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of EPCLite.MyDataServiceExt.DataServiceExtSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent BatchExecuteCompleted(Me, New EPCLite.MyDataServiceExt.BatchExecuteCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub BatchExecuteAsync(ByVal storage As String, ByVal method As String, ByVal argsDataSet() As Byte)
            Me.BatchExecuteAsync(storage, method, argsDataSet, Nothing)
        End Sub
        
        ''' <summary>
        ''' The byte array is packed as one slot alongside storage and method, matching
        ''' OnBeginBatchExecute's indices.
        ''' </summary>
        Public Overloads Sub BatchExecuteAsync(ByVal storage As String, ByVal method As String, ByVal argsDataSet() As Byte, ByVal userState As Object)
            If (Me.onBeginBatchExecuteDelegate Is Nothing) Then
                Me.onBeginBatchExecuteDelegate = AddressOf Me.OnBeginBatchExecute
            End If
            If (Me.onEndBatchExecuteDelegate Is Nothing) Then
                Me.onEndBatchExecuteDelegate = AddressOf Me.OnEndBatchExecute
            End If
            If (Me.onBatchExecuteCompletedDelegate Is Nothing) Then
                Me.onBatchExecuteCompletedDelegate = AddressOf Me.OnBatchExecuteCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginBatchExecuteDelegate, New Object() {storage, method, argsDataSet}, Me.onEndBatchExecuteDelegate, Me.onBatchExecuteCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Parameterless blocking call that returns the channel's Date reply.
        ''' </summary>
        Public Function GetServerTime() As Date Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.GetServerTime
            Return MyBase.Channel.GetServerTime
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetServerTime(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.BeginGetServerTime
            Return MyBase.Channel.BeginGetServerTime(callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetServerTime(ByVal result As System.IAsyncResult) As Date Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.EndGetServerTime
            Return MyBase.Channel.EndGetServerTime(result)
        End Function
        
        ''' <summary>
        ''' inValues is Nothing here, because GetServerTimeAsync passes no argument array, so it
        ''' must not be read.
        ''' </summary>
        Private Function OnBeginGetServerTime(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginGetServerTime(callback, asyncState)
        End Function
        
        Private Function OnEndGetServerTime(ByVal result As System.IAsyncResult) As Object()
            ' The Date is boxed into the one-element results array.
            Dim retVal As Date = Me.EndGetServerTime(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnGetServerTimeCompleted(ByVal state As Object)
            If (Not (Me.GetServerTimeCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of EPCLite.MyDataServiceExt.DataServiceExtSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of EPCLite.MyDataServiceExt.DataServiceExtSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetServerTimeCompleted(Me, New EPCLite.MyDataServiceExt.GetServerTimeCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub GetServerTimeAsync()
            Me.GetServerTimeAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetServerTimeAsync(ByVal userState As Object)
            If (Me.onBeginGetServerTimeDelegate Is Nothing) Then
                Me.onBeginGetServerTimeDelegate = AddressOf Me.OnBeginGetServerTime
            End If
            If (Me.onEndGetServerTimeDelegate Is Nothing) Then
                Me.onEndGetServerTimeDelegate = AddressOf Me.OnEndGetServerTime
            End If
            If (Me.onGetServerTimeCompletedDelegate Is Nothing) Then
                Me.onGetServerTimeCompletedDelegate = AddressOf Me.OnGetServerTimeCompleted
            End If
            ' The operation has no inputs, so no argument array is passed to InvokeAsync.
            MyBase.InvokeAsync(Me.onBeginGetServerTimeDelegate, Nothing, Me.onEndGetServerTimeDelegate, Me.onGetServerTimeCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Uses WithoutContext's Action form because the operation returns nothing. A fault still
        ''' reaches the caller once the context has been restored.
        ''' </summary>
        Public Sub ClearCache(ByVal storage As String) Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.ClearCache
            WithoutContext(Sub() Me.Channel.ClearCache(storage))
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginClearCache(ByVal storage As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.BeginClearCache
            Return MyBase.Channel.BeginClearCache(storage, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Sub EndClearCache(ByVal result As System.IAsyncResult) Implements EPCLite.MyDataServiceExt.DataServiceExtSoap.EndClearCache
            MyBase.Channel.EndClearCache(result)
        End Sub
        
        Private Function OnBeginClearCache(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' storage is the only slot, at index 0, as packed by ClearCacheAsync.
            Dim storage As String = CType(inValues(0),String)
            Return Me.BeginClearCache(storage, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' There is no result to box, so Nothing is returned, and OnClearCacheCompleted never reads
        ''' Results.
        ''' </summary>
        Private Function OnEndClearCache(ByVal result As System.IAsyncResult) As Object()
            Me.EndClearCache(result)
            Return Nothing
        End Function
        
        Private Sub OnClearCacheCompleted(ByVal state As Object)
            If (Not (Me.ClearCacheCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of EPCLite.MyDataServiceExt.DataServiceExtSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of EPCLite.MyDataServiceExt.DataServiceExtSoap).InvokeAsyncCompletedEventArgs)
                ' Subscribers check Error to tell success from failure, since there is no result
                ' to inspect.
                RaiseEvent ClearCacheCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub ClearCacheAsync(ByVal storage As String)
            Me.ClearCacheAsync(storage, Nothing)
        End Sub
        
        ''' <summary>
        ''' Wraps storage in a one-slot array, then hands the cached triple and userState to
        ''' ClientBase.
        ''' </summary>
        Public Overloads Sub ClearCacheAsync(ByVal storage As String, ByVal userState As Object)
            If (Me.onBeginClearCacheDelegate Is Nothing) Then
                Me.onBeginClearCacheDelegate = AddressOf Me.OnBeginClearCache
            End If
            If (Me.onEndClearCacheDelegate Is Nothing) Then
                Me.onEndClearCacheDelegate = AddressOf Me.OnEndClearCache
            End If
            If (Me.onClearCacheCompletedDelegate Is Nothing) Then
                Me.onClearCacheCompletedDelegate = AddressOf Me.OnClearCacheCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginClearCacheDelegate, New Object() {storage}, Me.onEndClearCacheDelegate, Me.onClearCacheCompletedDelegate, userState)
        End Sub
    End Class
End Namespace
