' Declares the SOAP service contract a WCF client uses to call a remote data service: fetching
' files and blobs, running named methods for data, DataSets or single values, batch execution,
' reading the server clock and clearing a cache. Each of the nine operations comes as a
' synchronous method plus a Begin/End pair. The pair shares the synchronous method's Action, so
' both forms map to the same wire operation. A caller picks one form per call, and every Begin
' must be matched by its End with the returned IAsyncResult.
Option Strict On
Option Explicit On

Imports System.Xml.Serialization

Namespace MyDataServiceExt
    
    ''' <summary>
    ''' ConfigurationName is the key that endpoint configuration uses to find this contract.
    ''' Renaming the interface leaves that match intact, but changing this string means updating the
    ''' contract name in configuration too.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://zerog.gr/", ConfigurationName:="MyDataServiceExt.DataServiceExtSoap")>  _
    Public Interface DataServiceExtSoap
        
        ''' <summary>
        ''' The Action string must match what the service expects, or the request won't be
        ''' dispatched. ReplyAction "*" means no particular action is required on the reply. The
        ''' ServiceKnownType of Object() lets the XmlSerializer handle object arrays such as the
        ''' args parameters elsewhere.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://zerog.gr/GetFile", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object()))>  _
        Function GetFile(ByVal storage As String, ByVal relativePath As String) As DataResponse
        
        ''' <summary>
        ''' AsyncPattern marks the Begin half of the pair. Its last two parameters must stay the
        ''' AsyncCallback and the state object, after the same operation parameters as GetFile.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://zerog.gr/GetFile", ReplyAction:="*")>  _
        Function BeginGetFile(ByVal storage As String, ByVal relativePath As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Paired with BeginGetFile by name and carrying no attribute of its own. Call it once with
        ''' the IAsyncResult from BeginGetFile to get the DataResponse or have any fault thrown.
        ''' </summary>
        Function EndGetFile(ByVal result As System.IAsyncResult) As DataResponse
        
        ''' <summary>
        ''' The args array is sent element by element as objects, so each element's runtime type
        ''' must be serializable; Object() is the only known type declared here. cacheKey and
        ''' cacheDurationMinutes are plain parameters passed straight through.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://zerog.gr/GetData", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object()))>  _
        Function GetData(ByVal storage As String, ByVal method As String, ByVal args() As Object, ByVal cacheKey As String, ByVal cacheDurationMinutes As Integer) As DataResponse
        
        ''' <summary>
        ''' Takes GetData's five parameters in the same order, then the callback and state.
        ''' EndGetData returns the result.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://zerog.gr/GetData", ReplyAction:="*")>  _
        Function BeginGetData(ByVal storage As String, ByVal method As String, ByVal args() As Object, ByVal cacheKey As String, ByVal cacheDurationMinutes As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetData(ByVal result As System.IAsyncResult) As DataResponse
        
        ''' <summary>
        ''' Same parameter list as GetData; only the response type differs, returning a
        ''' DataSetResponse instead of a DataResponse.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://zerog.gr/GetDataSet", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object()))>  _
        Function GetDataSet(ByVal storage As String, ByVal method As String, ByVal args() As Object, ByVal cacheKey As String, ByVal cacheDurationMinutes As Integer) As DataSetResponse
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://zerog.gr/GetDataSet", ReplyAction:="*")>  _
        Function BeginGetDataSet(ByVal storage As String, ByVal method As String, ByVal args() As Object, ByVal cacheKey As String, ByVal cacheDurationMinutes As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetDataSet(ByVal result As System.IAsyncResult) As DataSetResponse
        
        ''' <summary>
        ''' Unlike GetFile and GetData, this takes no method name or path, only the storage and the
        ''' args array.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://zerog.gr/GetBlob", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object()))>  _
        Function GetBlob(ByVal storage As String, ByVal args() As Object) As DataResponse
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://zerog.gr/GetBlob", ReplyAction:="*")>  _
        Function BeginGetBlob(ByVal storage As String, ByVal args() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetBlob(ByVal result As System.IAsyncResult) As DataResponse
        
        ''' <summary>
        ''' GetValue and Execute share both their signature and their SimpleResponse type. They
        ''' differ only by Action, so the Action string alone picks which service operation runs.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://zerog.gr/GetValue", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object()))>  _
        Function GetValue(ByVal storage As String, ByVal method As String, ByVal args() As Object) As SimpleResponse
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://zerog.gr/GetValue", ReplyAction:="*")>  _
        Function BeginGetValue(ByVal storage As String, ByVal method As String, ByVal args() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetValue(ByVal result As System.IAsyncResult) As SimpleResponse
        
        ''' <summary>
        ''' Has the same parameters as GetValue but a different Action, so it reaches a separate
        ''' operation on the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://zerog.gr/Execute", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object()))>  _
        Function Execute(ByVal storage As String, ByVal method As String, ByVal args() As Object) As SimpleResponse
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://zerog.gr/Execute", ReplyAction:="*")>  _
        Function BeginExecute(ByVal storage As String, ByVal method As String, ByVal args() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndExecute(ByVal result As System.IAsyncResult) As SimpleResponse
        
        ''' <summary>
        ''' The only operation that takes a single request object instead of separate parameters.
        ''' Its fields come from BatchExecuteRequest's serialization.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://zerog.gr/BatchExecute", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object()))>  _
        Function BatchExecute(ByVal request As BatchExecuteRequest) As BatchExecuteResponse
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://zerog.gr/BatchExecute", ReplyAction:="*")>  _
        Function BeginBatchExecute(ByVal request As BatchExecuteRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndBatchExecute(ByVal result As System.IAsyncResult) As BatchExecuteResponse
        
        ''' <summary>
        ''' Takes no parameters and returns a bare Date rather than a response wrapper.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://zerog.gr/GetServerTime", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object()))>  _
        Function GetServerTime() As Date
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://zerog.gr/GetServerTime", ReplyAction:="*")>  _
        Function BeginGetServerTime(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetServerTime(ByVal result As System.IAsyncResult) As Date
        
        ''' <summary>
        ''' A Sub, but not marked one-way, so a call still waits for the service's reply and any
        ''' fault comes back to the caller.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://zerog.gr/ClearCache", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object()))>  _
        Sub ClearCache(ByVal storage As String)
        
        ''' <summary>
        ''' The Begin form still returns an IAsyncResult even though the operation has no result.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://zerog.gr/ClearCache", ReplyAction:="*")>  _
        Function BeginClearCache(ByVal storage As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns nothing, but must still be called to finish the call and have any fault thrown.
        ''' </summary>
        Sub EndClearCache(ByVal result As System.IAsyncResult)
    End Interface
    
End Namespace
