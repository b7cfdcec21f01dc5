''' <summary>
''' Describes one business object, built from a row of the "bo_GetObjects" result, and runs its list
''' and save commands through Root.DataService against its Storage. GetList calls
''' "bo_&lt;ObjectName&gt;_GetList". AddRow, UpdateRow and DeleteRow all go through SetRow, which
''' calls "bo_&lt;ObjectName&gt;_Set" with positional parameters taken from KeyFields and
''' UpdatableFields. Instances are normally reached through the shared BoViewInfos cache, filled
''' once on first access, or through GetItem. BuViewInfo is a separate settings holder filled from a
''' JSON setting.
''' </summary>
Public Class BoViewInfo
    Public Property ObjectName As String
    Public Property Storage As String
    Public Property Caption As String
    Public Property Title As String
    Public Property Description As String
    Public Property AllowEdit As Boolean
    Public Property AllowNew As Boolean
    Public Property AllowDelete As Boolean
    Public Property VisibleFields As String()
    Public Property KeyFields As String()
    Public Property UpdatableFields As String()
    Public Property AutoFillList As Boolean

    Public Sub New()

    End Sub

    ''' <summary>
    ''' ObjectName, Storage, Caption and the three Boolean columns are read directly, so the row
    ''' must contain them. Title, Description and the field lists go through Assert, which turns a
    ''' missing or null column into an empty value.
    ''' </summary>
    Public Sub New(row As DataRow)

        Me.ObjectName = row("ObjectName").ToString
        Me.Storage = row("Storage").ToString
        Me.Caption = row("Caption").ToString
        Assert(Me.Title, row, "Title")
        Assert(Me.Description, row, "Description")
        Me.AllowEdit = row("AllowEdit")
        Me.AllowDelete = row("AllowDelete")
        Me.AllowNew = row("AllowNew")

        ' Each list is stored as semicolon-separated text, for example "Id;Name" becomes {"Id",
        ' "Name"}.
        Assert(Me.VisibleFields, row, "VisibleFields")
        Assert(Me.KeyFields, row, "KeyFields")
        Assert(Me.UpdatableFields, row, "UpdatableFields")

        Me.AutoFillList = row("AutoFillList")

    End Sub

#Region "Update operations"

    ''' <summary>
    ''' Method for adding a row to BO
    ''' </summary>
    ''' <param name="row"></param>
    ''' <returns></returns>
    ''' <remarks>Returns true if data's been added, and sets auto-generated values to the original row</remarks>
    Public Function AddRow(row As DataRow) As Boolean

        ' Passes delete = False, the same call that UpdateRow makes, so values returned by the
        ' command are copied back into the row.
        Return SetRow(row, False)

    End Function

    ''' <summary>
    ''' Method for updating a row in BO
    ''' </summary>
    ''' <param name="row"></param>
    ''' <returns></returns>
    ''' <remarks>Returns true if data successfully changed, and sets auto-generated values to the original row</remarks>
    Public Function UpdateRow(row As DataRow) As Boolean

        Return SetRow(row, False)

    End Function


    ''' <summary>
    ''' Method for deleting a row in BO
    ''' </summary>
    ''' <param name="row"></param>
    ''' <returns></returns>
    ''' <remarks>Returns true if data successfully changed</remarks>
    Public Function DeleteRow(row As DataRow) As Boolean

        ' The full parameter list is still built from the row, but nothing is copied back from the
        ' result.
        Return SetRow(row, True)

    End Function

    Public Function GetList() As DataTable

        ' For an ObjectName of "Customer" this gives "bo_Customer_GetList", called with no
        ' parameters; only the first result table is used.
        Dim commandName As String = "bo_" & Me.ObjectName & "_GetList"
        Dim dt As DataTable = Root.DataService.GetData(Me.Storage, commandName, New Object() {}).Tables(0)

        For Each c As DataColumn In dt.Columns
            ' Auto-increment is switched off and replaced by a read-only default of -1, so new
            ' grid rows carry -1 as their key until SetRow writes back the stored value.
            If c.AutoIncrement Then
                c.AutoIncrement = False
                c.AllowDBNull = False
                c.DefaultValue = -1
                c.ReadOnly = True

            End If
        Next

        Return dt
    End Function

    ''' <summary>
    ''' Parameters are positional: the delete flag, then every key field, then the updatable fields
    ''' that are not keys. With KeyFields {"Id"} and UpdatableFields {"Id","Name"} this sends
    ''' {False, Id, Name}. The list order must therefore match the command's parameter order.
    ''' </summary>
    Private Function SetRow(row As DataRow, delete As Boolean) As Boolean

        Dim commandName As String = "bo_" & Me.ObjectName & "_Set"
        Dim params As New List(Of Object)
        params.Add(delete)
        For Each n As String In Me.KeyFields
            params.Add(GetSafeValueForUpdate(row, n))
        Next

        For Each n As String In Me.UpdatableFields
            ' Skipping key fields here keeps a key from being sent twice when it is also listed as
            ' updatable.
            If Not Me.KeyFields.Contains(n) Then
                params.Add(GetSafeValueForUpdate(row, n))
            End If
        Next

        ' Only the first row of the first table is read; an empty result raises an exception
        ' instead of returning False.
        Dim returnRow As DataRow = Root.DataService.GetData(Me.Storage, commandName, params.ToArray).Tables(0).Rows(0)
        If Not delete Then
            For Each c As DataColumn In returnRow.Table.Columns
                ' Only columns that exist in both tables are copied. ReadOnly is lifted for the
                ' write and then restored, so the -1 key columns set up by GetList can receive the
                ' generated value.
                If row.Table.Columns.Contains(c.ColumnName) Then
                    Dim ro As Boolean = row.Table.Columns(c.ColumnName).ReadOnly
                    row.Table.Columns(c.ColumnName).ReadOnly = False
                    row(c.ColumnName) = returnRow(c.ColumnName)
                    row.Table.Columns(c.ColumnName).ReadOnly = ro
                End If
            Next
        End If
        ' Marks the row unchanged. The method only ever returns True; failures reach the caller as
        ' exceptions.
        row.AcceptChanges()
        Return True

    End Function

#End Region

#Region "Supporting methods"

    ''' <summary>
    ''' Returns field value or empty string safe value for SQL update commands, i.e. converts DbNull to ""
    ''' </summary>
    ''' <param name="row"></param>
    ''' <param name="fieldName"></param>
    ''' <returns></returns>
    Function GetSafeValueForUpdate(row As DataRow, fieldName As String) As Object

        ' A column missing from the row yields "" whatever type the command expects.
        If Not row.Table.Columns.Contains(fieldName) Then Return ""

        ' Null values are replaced by type: "" for String, -1 for numeric types, 0 for Byte, an
        ' empty array for Byte(), and Guid.Empty. Any other type, such as DateTime, falls through
        ' and returns the DBNull itself.
        If row.IsNull(fieldName) Then
            If row.Table.Columns(fieldName).DataType.Equals(GetType(String)) Then
                Return ""
            ElseIf row.Table.Columns(fieldName).DataType.Equals(GetType(Integer)) Then
                Return -1
            ElseIf row.Table.Columns(fieldName).DataType.Equals(GetType(Int16)) Then
                Return -1
            ElseIf row.Table.Columns(fieldName).DataType.Equals(GetType(Int64)) Then
                Return -1
            ElseIf row.Table.Columns(fieldName).DataType.Equals(GetType(Decimal)) Then
                Return -1
            ElseIf row.Table.Columns(fieldName).DataType.Equals(GetType(Single)) Then
                Return -1
            ElseIf row.Table.Columns(fieldName).DataType.Equals(GetType(Double)) Then
                Return -1
            ElseIf row.Table.Columns(fieldName).DataType.Equals(GetType(Byte)) Then
                Return 0
            ElseIf row.Table.Columns(fieldName).DataType.Equals(GetType(Byte())) Then
                Return New Byte() {}
            ElseIf row.Table.Columns(fieldName).DataType.Equals(GetType(Integer)) Then
                Return -1
            ElseIf row.Table.Columns(fieldName).DataType.Equals(GetType(Guid)) Then
                Return Guid.Empty
            End If
        End If

        Return row(fieldName)

    End Function

    ''' <summary>
    ''' Not a check: fills value with "" when the column is absent or null, otherwise with its text.
    ''' </summary>
    Private Sub Assert(ByRef value As String, row As DataRow, fieldName As String)
        If Not row.Table.Columns.Contains(fieldName) Then
            value = ""
            Return
        End If

        If row.IsNull(fieldName) Then
            value = ""
            Return
        End If

        value = row(fieldName).ToString

    End Sub

    ''' <summary>
    ''' Same as the String overload, but splits the text on ";" and drops empty entries, so
    ''' "Id;;Name" gives two items.
    ''' </summary>
    Private Sub Assert(ByRef value As String(), row As DataRow, fieldName As String)
        If Not row.Table.Columns.Contains(fieldName) Then
            value = {}
            Return
        End If

        If row.IsNull(fieldName) Then
            value = {}
            Return
        End If

        value = row(fieldName).ToString.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)

    End Sub

#End Region

#Region "Static Collection"

    ''' <summary>
    ''' Filled on first access and kept for the life of the process; later changes to the stored
    ''' objects are not picked up.
    ''' </summary>
    Private Shared _boViewInfos As List(Of BoViewInfo)

    Public Shared ReadOnly Property BoViewInfos As List(Of BoViewInfo)
        Get
            If _boViewInfos Is Nothing Then
                _boViewInfos = New List(Of BoViewInfo)
                Dim commandName As String = "bo_GetObjects"
                Dim ds As DataSet = Root.DataService.GetData(commandName)
                For Each objectRow As DataRow In ds.Tables(0).Rows
                    Dim o As New BoViewInfo(objectRow)
                    _boViewInfos.Add(o)
                Next
            End If
            Return _boViewInfos
        End Get
    End Property

    Public Shared Function GetItem(objectName As String) As BoViewInfo

        For Each bvi As BoViewInfo In BoViewInfos
            ' Matching ignores case and returns the first match; Nothing comes back when no object
            ' has that name.
            If bvi.ObjectName.ToLowerInvariant = objectName.ToLowerInvariant Then
                Return bvi
            End If
        Next
        Return Nothing

    End Function

#End Region

End Class

<Serializable>
Public Class BuViewInfo
    Public Property [Name] As String
    Public Property EntityName As String
    Public Property Storage As String
    Public Property KeyFields As String()
    Public Property ReadOnlyFields As String()
    Public Property ShowFindPanel As Boolean
    Public Property RefreshAction As String

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Reads the JSON setting "BuInfo.&lt;name&gt;" into this instance. Name is then overwritten,
    ''' so a Name inside the JSON has no effect. Missing arrays become empty, and RefreshAction
    ''' defaults to "GET_TEMPLATE".
    ''' </summary>
    Public Sub New(name As String)
        Dim settingName As String = "BuInfo." & name
        Newtonsoft.Json.JsonConvert.PopulateObject(Root.Settings.GetSetting(settingName), Me)
        Me.Name = name
        If KeyFields Is Nothing Then
            KeyFields = {}
        End If
        If ReadOnlyFields Is Nothing Then
            ReadOnlyFields = {}
        End If
        If String.IsNullOrEmpty(RefreshAction) Then
            RefreshAction = "GET_TEMPLATE"
        End If


    End Sub

End Class
