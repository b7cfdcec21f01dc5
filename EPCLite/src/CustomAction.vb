' Defines named actions stored as JSON in the setting "CustomAction.<name>" and runs them through
' the data service. The caller reads back one status row. The first row of the first result table
' must hold a Boolean success flag in column 0 and a message in column 1. The row-based overload
' also returns any further columns as Values.
Imports SolroRel
Public Class CustomAction
    Public Property Name As String
    Public Property Command As String
    Public Property Storage As String
    Public Property Args As String()
    Public Property UseFocusedRowAsArgs As Boolean
    Public Shared Function GetCustomAction(name As String) As CustomAction
        Dim def = Root.Settings.GetSetting("CustomAction." + name)
        ' Returns Nothing both when the setting is empty and when the JSON cannot be parsed.
        If String.IsNullOrEmpty(def) Then Return Nothing
        Try
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of CustomAction)(def)
        Catch ex As Exception

        End Try
        Return Nothing
    End Function
    Public Function Execute() As CustomActionResult
        Dim args As New List(Of Object)
        If Me.Args IsNot Nothing Then
            For Each v In Me.Args
                args.Add(v)
            Next
        End If
        Try
            Dim result = Root.DataService.GetData(Me.Storage, Me.Command, args.ToArray)
            ' An empty result table or a missing column throws, and the exception is passed on to
            ' the caller.
            Dim tb = result.Tables(0)
            Return New CustomActionResult With {.Success = CBool(tb.Rows(0).Item(0)), .Message = tb.Rows(0).Item(1).ToString}
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Execute(dataArgs As DataRow) As CustomActionResult
        ' A null row falls back to the positional-argument overload, which goes through
        ' DataService rather than DataService2.
        If dataArgs Is Nothing Then Return Execute()

        ' Session values come first and non-null row columns overwrite them by name. DBNull
        ' columns are skipped, so a matching session value survives.
        Dim args As Dictionary(Of String, Object) = Root.DataService.CreateSessionValues
        For Each c As DataColumn In dataArgs.Table.Columns
            If Not dataArgs.IsNull(c) Then
                args(c.ColumnName) = dataArgs(c)
            End If
        Next
        ' Set last, so it wins over any row column named Action.
        args("Action") = Me.Name

        Try
            Dim result = Root.DataService2.GetData(Me.Storage, Me.Command, args)
            Dim tb = result.Tables(0)
            Dim res As New CustomActionResult
            res.Success = CBool(tb.Rows(0).Item(0))
            res.Message = tb.Rows(0).Item(1).ToString

            ' Keys are case-insensitive; with result columns Success, Message and NewId,
            ' Values("newid") returns the NewId value.
            res.Values = New Dictionary(Of String, Object)(StringComparer.InvariantCultureIgnoreCase)
            For i As Integer = 2 To tb.Columns.Count - 1
                res.Values.Item(tb.Columns(i).ColumnName) = tb.Rows(0).Item(i)
            Next

            Return res
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
Public Class CustomActionResult
    Public Property Success As Boolean
    Public Property Message As String
    Public Property Values As New Dictionary(Of String, Object)
End Class
