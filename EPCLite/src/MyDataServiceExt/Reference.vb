' Describes the messages exchanged with a SOAP data service through XmlSerializer and WCF. Three
' response classes share one envelope (a success flag, an error code and an error description) but
' carry their payload as a byte array, a string or a DataSet. A wrapped request message carries
' the arguments of a batch call. Three event-argument classes return the outcome of asynchronous
' calls: each keeps an untyped result array and casts element 0 to the expected response type only
' after checking for a stored error or cancellation.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.ServiceModel

Namespace MyDataServiceExt

    ''' <summary>
    ''' Response whose payload is raw bytes; the XmlType namespace qualifies its elements so they
    ''' match the service's schema when read or written.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dataservice.example/")>  _
    Public Class DataResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Backing store for Data; on the wire it travels as base64 text rather than as a byte
        ''' list.
        ''' </summary>
        Private dataField() As Byte

        Private successField As Boolean

        Private errCodeField As Integer

        Private errDescriptionField As String

        ''' <summary>
        ''' DataType base64Binary makes XmlSerializer encode the array as one base64 string; Order 0
        ''' to 3 across the four properties fixes the element sequence, so changing an Order value
        ''' changes the expected wire layout.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", Order:=0)>  _
        Public Property Data() As Byte()
            Get
                Return Me.dataField
            End Get
            Set
                Me.dataField = value
                ' The event fires after the field is stored, so a handler that reads Data sees the
                ' new value; it fires on every set, even when the value is unchanged.
                Me.RaisePropertyChanged("Data")
            End Set
        End Property

        ''' <summary>
        ''' Success, ErrCode and ErrDescription together tell the caller whether Data is meaningful;
        ''' nothing here enforces any link between them.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property Success() As Boolean
            Get
                Return Me.successField
            End Get
            Set
                Me.successField = value
                Me.RaisePropertyChanged("Success")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property ErrCode() As Integer
            Get
                Return Me.errCodeField
            End Get
            Set
                Me.errCodeField = value
                Me.RaisePropertyChanged("ErrCode")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property ErrDescription() As String
            Get
                Return Me.errDescriptionField
            End Get
            Set
                Me.errDescriptionField = value
                Me.RaisePropertyChanged("ErrDescription")
            End Set
        End Property

        ''' <summary>
        ''' Raised by each property setter; a binding or listener subscribes here to learn which
        ''' property was assigned.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' The string passed in must match a property name exactly, or listeners that refresh by
        ''' name will miss the change; with no subscribers, RaiseEvent does nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Same envelope as DataResponse, but Data is plain text and has no DataType, so it is written
    ''' as an ordinary string element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dataservice.example/")>  _
    Public Class SimpleResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Holds the text payload; may be Nothing when the service sends no data.
        ''' </summary>
        Private dataField As String

        Private successField As Boolean

        Private errCodeField As Integer

        Private errDescriptionField As String

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Data() As String
            Get
                Return Me.dataField
            End Get
            Set
                Me.dataField = value
                Me.RaisePropertyChanged("Data")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property Success() As Boolean
            Get
                Return Me.successField
            End Get
            Set
                Me.successField = value
                Me.RaisePropertyChanged("Success")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property ErrCode() As Integer
            Get
                Return Me.errCodeField
            End Get
            Set
                Me.errCodeField = value
                Me.RaisePropertyChanged("ErrCode")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property ErrDescription() As String
            Get
                Return Me.errDescriptionField
            End Get
            Set
                Me.errDescriptionField = value
                Me.RaisePropertyChanged("ErrDescription")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Same envelope again, with the payload typed as a DataSet; XmlSerializer writes and reads it
    ''' through the DataSet's own IXmlSerializable support, which includes its schema.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dataservice.example/")>  _
    Public Class DataSetResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private dataField As System.Data.DataSet

        Private successField As Boolean

        Private errCodeField As Integer

        Private errDescriptionField As String

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Data() As System.Data.DataSet
            Get
                Return Me.dataField
            End Get
            Set
                Me.dataField = value
                ' As in the other responses, this raises PropertyChanged for the reference
                ' assignment only; edits made later inside the DataSet raise nothing here.
                Me.RaisePropertyChanged("Data")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property Success() As Boolean
            Get
                Return Me.successField
            End Get
            Set
                Me.successField = value
                Me.RaisePropertyChanged("Success")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property ErrCode() As Integer
            Get
                Return Me.errCodeField
            End Get
            Set
                Me.errCodeField = value
                Me.RaisePropertyChanged("ErrCode")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property ErrDescription() As String
            Get
                Return Me.errDescriptionField
            End Get
            Set
                Me.errDescriptionField = value
                Me.RaisePropertyChanged("ErrDescription")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' IsWrapped with WrapperName BatchExecute places the three body members as child elements of a
    ''' single BatchExecute element, in their Order sequence, inside the message body.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    <System.ServiceModel.MessageContractAttribute(WrapperName:="BatchExecute", WrapperNamespace:="http://dataservice.example/", IsWrapped:=true)> _
    Public Class BatchExecuteRequest

        ''' <summary>
        ''' Public fields rather than properties: the message contract serializes them directly, and
        ''' setting them raises no change events.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://dataservice.example/", Order:=0)> _
        Public storage As String

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://dataservice.example/", Order:=1)> _
        Public method As String

        ''' <summary>
        ''' Sent as base64 text because of the base64Binary DataType; the bytes go out exactly as
        ''' the caller supplies them.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://dataservice.example/", Order:=2), _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> _
        Public argsDataSet As Byte()

        ''' <summary>
        ''' The parameterless constructor lets the serializer create an empty instance before
        ''' filling the fields.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Copies the three arguments as given, without validation; Nothing is accepted for any of
        ''' them.
        ''' </summary>
        Public Sub New(ByVal storage As String, ByVal method As String, ByVal argsDataSet As Byte())
            MyBase.New
            Me.storage = storage
            Me.method = method
            Me.argsDataSet = argsDataSet
        End Sub
    End Class

    ''' <summary>
    ''' Carries the outcome of an asynchronous blob call; the base class keeps the exception, the
    ''' cancelled flag and the caller's user state.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetBlobCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Result array produced by the asynchronous call; only element 0 is read.
        ''' </summary>
        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataResponse
            Get
                ' RaiseExceptionIfNecessary throws when the operation was cancelled, or wraps and
                ' throws the stored exception, so a failed call never returns a stale or empty
                ' result.
                Me.RaiseExceptionIfNecessary
                ' If results is Nothing or empty this throws; if element 0 is not a DataResponse,
                ' CType raises InvalidCastException. A Nothing element casts to Nothing.
                Return CType(Me.results(0),DataResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same pattern as GetBlobCompletedEventArgs, but the first result is read as a SimpleResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetValueCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As SimpleResponse
            Get
                ' The check comes before the cast, so a caller must inspect Error or Cancelled
                ' first, or catch the exception, when the call may have failed.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SimpleResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The batch call also returns a SimpleResponse, so its outcome comes back as a string payload
    ''' plus the shared success and error fields.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class BatchExecuteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As SimpleResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: for results = {resp}, with Error Nothing and Cancelled False, Result
                ' returns resp; with Cancelled True, the check above throws before results is
                ' touched.
                Return CType(Me.results(0),SimpleResponse)
            End Get
        End Property
    End Class

End Namespace
