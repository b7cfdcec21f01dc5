Namespace MyDataServiceExt

    ''' <summary>
    ''' The result travels inside a BatchExecuteResponse wrapper element in the service namespace
    ''' rather than as a bare body element, so the wrapper name and namespace must match what the
    ''' service sends.
    ''' </summary>
    <System.ServiceModel.MessageContractAttribute(WrapperName:="BatchExecuteResponse", WrapperNamespace:="http://dataservice.example/", IsWrapped:=true)> _
    Public Class BatchExecuteResponse

        ''' <summary>
        ''' Order 0 makes this the first and only member inside the wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://dataservice.example/", Order:=0)> _
        Public BatchExecuteResult As SimpleResponse

        ''' <summary>
        ''' The parameterless constructor leaves BatchExecuteResult as Nothing until it is assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal BatchExecuteResult As SimpleResponse)
            MyBase.New
            Me.BatchExecuteResult = BatchExecuteResult
        End Sub
    End Class

    ''' <summary>
    ''' Completion arguments for GetFile; the classes below repeat this shape for GetData,
    ''' GetDataSet, Execute and GetServerTime, and differ only in the type that Result casts to.
    ''' </summary>
    Public Class GetFileCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the call's return values as untyped objects, of which only element 0 is read.
        ''' </summary>
        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataResponse
            Get
                ' This throws first if the call failed or was cancelled, so results is only read
                ' after a successful completion; an error comes out as a TargetInvocationException
                ' wrapping it, and a cancel as an InvalidOperationException.
                Me.RaiseExceptionIfNecessary
                ' The cast expects element 0 to be a DataResponse or Nothing; any other type
                ' raises InvalidCastException.
                Return CType(Me.results(0),DataResponse)
            End Get
        End Property
    End Class

    Public Class GetDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataResponse)
            End Get
        End Property
    End Class

    Public Class GetDataSetCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSetResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' GetDataSet's result casts to DataSetResponse rather than DataResponse.
                Return CType(Me.results(0),DataSetResponse)
            End Get
        End Property
    End Class

    Public Class ExecuteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As SimpleResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Execute yields a SimpleResponse, the same type that BatchExecuteResponse
                ' carries.
                Return CType(Me.results(0),SimpleResponse)
            End Get
        End Property
    End Class

    Public Class GetServerTimeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Date
            Get
                Me.RaiseExceptionIfNecessary
                ' Date is a value type, so a Nothing in element 0 converts to the default Date
                ' instead of raising.
                Return CType(Me.results(0),Date)
            End Get
        End Property
    End Class

End Namespace
