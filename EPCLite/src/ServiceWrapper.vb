' Wraps a SOAP data-service client so the rest of the program can run named server commands and
' get back decompressed DataSets, DataTables or plain strings. Nearly every call builds its
' arguments with CreateDefaulArgs, which puts the session Guid and user Guid in front of the
' command's own arguments. Each call is sent to either the active storage or its "_remote"
' variant. StartSession, or ActivateUser which ends in it, replaces the locally generated session
' Guid with the server's and loads the customer, roles, markup rate, settings and delivery lists
' that later calls and cache keys read. Lookup results are kept in one in-memory dictionary keyed
' by command, roles and arguments, and item images are cached as files in the temp folder.
Imports EPCLite.MyDataServiceExt
Imports SolroRel.Utils

Public Class ServiceWrapper

    ''' <summary>
    ''' SOAP client through which every server command in this class travels; created once in New
    ''' and reused for the wrapper's lifetime.
    ''' </summary>
    Private srvExt As DataServiceExtSoapClient
    Private picCacheRoot As String
    ''' <summary>
    ''' Results keyed by strings such as "GetItemSpecs_&lt;roles&gt;_&lt;itemCode&gt;"; values are
    ''' DataTable or DataSet depending on the method, so each reader casts back to the type its own
    ''' method stored. Entries never expire; only ClearLocalDataCache and ClearLocalCache remove
    ''' them.
    ''' </summary>
    Private dataCache As Dictionary(Of String, Object)
    ''' <summary>
    ''' Passed to the service together with a cache key on the commands that also cache server-side;
    ''' the unit is decided by the service.
    ''' </summary>
    Private Const defaultCacheDuration As Integer = 120

    ''' <summary>
    ''' Publishes the markup rate as a multiplier string in Expressions: a rate of 25 gives (100 +
    ''' 25) / 100 = "1.25", and 12.5 gives "1.125". The invariant culture keeps the dot regardless
    ''' of the machine's locale. Runs whenever _baseMarkupRate changes (LoadCustomer, SetUserPref).
    ''' The conversion goes through Single, so the factor has single precision.
    ''' </summary>
    Private Sub CheckExpressions()
        Expressions("BaseMarkupFactor") = ((100 + CSng(_baseMarkupRate)) / 100).ToString(Globalization.NumberFormatInfo.InvariantInfo)
    End Sub

    ''' <summary>
    ''' The dictionary is case-insensitive, so a lookup of "sessionguid" succeeds. Values are read
    ''' at call time, so calling it after StartSession or ChangeCustomer gives the server's values.
    ''' Roles are re-joined with "|", which yields the stored role string without empty segments,
    ''' e.g. "A||B" becomes "A|B".
    ''' </summary>
    Public Function CreateSessionValues() As Dictionary(Of String, Object)
        Dim res As New Dictionary(Of String, Object)(StringComparer.InvariantCultureIgnoreCase)
        res("SessionGuid") = SessionGuid
        res("ZgUserGuid") = ZgUserGuid
        res("Roles") = String.Join("|", Roles)
        res("CustomerCode") = CustomerCode
        res("IsImpersonating") = _isImpersonating

        Return res
    End Function

#Region "Public Properties/Methods"

#Region "Customer Info Properties"


    ''' <summary>
    ''' Pipe-separated role list exactly as the session row delivered it; it is also embedded raw in
    ''' every local cache key, so results fetched under one role set are not reused under another.
    ''' </summary>
    Private _roles As String = ""

    Public ReadOnly Property Roles As String()
        Get
            ' Splitting drops empty pieces, so an empty role string yields an empty array and
            ' "Admin||Sales|" yields two roles.
            Return _roles.Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries)
        End Get
    End Property

    Private _customerCode As String = ""

    Public ReadOnly Property CustomerCode As String
        Get
            Return _customerCode
        End Get
    End Property

    Private _customerName As String = ""

    Public ReadOnly Property CustomerName As String
        Get
            Return _customerName
        End Get
    End Property

    ''' <summary>
    ''' Held as a percentage, not a factor; CheckExpressions derives the multiplier from it.
    ''' </summary>
    Private _baseMarkupRate As Decimal = 0

    Public ReadOnly Property BaseMarkupRate As Decimal
        Get
            Return _baseMarkupRate
        End Get
    End Property


    Private _isDisclaimerAccepted As Boolean = False

    Public ReadOnly Property IsDisclaimerAccepted As Boolean
        Get
            Return _isDisclaimerAccepted
        End Get
    End Property

    ''' <summary>
    ''' Returns True at once when the disclaimer is already accepted. Otherwise it runs the
    ''' disclaimer action through GetData and counts only a first cell equal to "success", in any
    ''' letter case, as acceptance. Any exception, including a missing table or row or a service
    ''' error, leaves the result False and the flag untouched, so the call can simply be repeated.
    ''' </summary>
    Public Function AcceptDislaimer() As Boolean
        If _isDisclaimerAccepted Then
            Return True
        End If

        Dim res As Boolean = False
        Try
            res = GetData("cat_Context_Action", "AcceptDisclaimer").Tables(0).Rows(0)(0).ToString.ToLowerInvariant = "success"
        Catch ex As Exception
        End Try
        If res Then
            _isDisclaimerAccepted = True
        End If
        Return res
    End Function


    ''' <summary>
    ''' Default property, so wrapper("RoleName") is a role test. The match is exact and
    ''' case-sensitive against the split Roles, so "admin" does not match "Admin".
    ''' </summary>
    Default Public ReadOnly Property IsInRole(ByVal roleName As String) As Boolean
        Get
            If Roles.Contains(roleName) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Stops at the first matching role; an empty array gives False. The parameter shadows the
    ''' Roles property inside this getter, while IsInRole still reads the property.
    ''' </summary>
    Public ReadOnly Property IsInAnyRole(ByVal roles As String()) As Boolean
        Get
            For Each r In roles
                If IsInRole(r) Then
                    Return True
                End If
            Next

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Replaced by a new list on each LoadDeliveryAddresses, so code holding the old list reference
    ''' will not see a reload.
    ''' </summary>
    Public DeliveryAddresses As New List(Of DeliveryAddress)
    ''' <summary>
    ''' Cleared and refilled in place by LoadLookups, so existing references stay current.
    ''' </summary>
    Public DeliveryMethods As New List(Of LookupObject)
    ''' <summary>
    ''' Name/value pairs from the session's settings table plus the computed BaseMarkupFactor; a
    ''' later write to the same key overwrites the earlier one.
    ''' </summary>
    Public Expressions As New Dictionary(Of String, String)

#End Region

#Region "Misc Properties"

    ''' <summary>
    ''' Random until StartSession or ChangeCustomer loads the server's value. CreateDefaulArgs sends
    ''' whatever value is current, so calls made before the session starts carry this local Guid.
    ''' </summary>
    Private _sessionGuid As Guid = Guid.NewGuid

    Public ReadOnly Property SessionGuid As Guid
        Get
            Return _sessionGuid
        End Get
    End Property

    ''' <summary>
    ''' Field initializer, so it runs when the object is constructed, before the body of New.
    ''' </summary>
    Private _zgUserGuid As Guid = ZgUserIdentity.GetIdentity()

    Private ReadOnly Property ZgUserGuid As Guid
        Get
            Return _zgUserGuid
        End Get
    End Property

#End Region

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Storage name that ordinary commands are sent to; read from ImplSpec.Active on each access,
    ''' so a change there redirects later calls.
    ''' </summary>
    Private ReadOnly Property storage As String
        Get
            Return ImplSpec.Active
        End Get
    End Property

    ''' <summary>
    ''' Same storage name with "_remote" appended; used by the stock, transaction, realtime and
    ''' image-URL calls.
    ''' </summary>
    Private ReadOnly Property RemoteStorage As String
        Get
            Return ImplSpec.Active & "_remote"
        End Get
    End Property

    ''' <summary>
    ''' The field initializers for the session and user Guids run first, then the image folder, the
    ''' SOAP client and the empty cache are set up. No service call happens here.
    ''' </summary>
    Public Sub New()
        InitPicCache()
        srvExt = New DataServiceExtSoapClient()
        dataCache = New Dictionary(Of String, Object)
    End Sub

#End Region

    Private Sub InitPicCache()
        Me.picCacheRoot = IO.Path.GetTempPath()
    End Sub

#Region "General Data command Methods"


    ''' <summary>
    ''' Only the in-memory dictionary is cleared; no call is made to the service.
    ''' </summary>
    Public Sub ClearLocalDataCache()
        dataCache.Clear()
    End Sub

    ''' <summary>
    ''' Each DataResponse payload is decoded as a compressed DataSet; every DataSet- or
    ''' DataTable-returning command here decodes through this method.
    ''' </summary>
    Private Function ExtractDataSet(ByVal resp As DataResponse) As DataSet
        Return Compression.DecompressDataSet(resp.Data)
    End Function

#End Region

#Region "Implementation Methods"


    ''' <summary>
    ''' Returns True whenever it returns; a non-empty error description from the service becomes an
    ''' exception carrying that text.
    ''' </summary>
    Public Function SetOrderStatus(ByVal orderId As Integer, ByVal newStatus As Integer, ByVal oldStatus As Integer) As Boolean
        Dim cmd As String = "cat_SetOrderStatus"
        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(orderId)
        args.Add(newStatus)
        args.Add(oldStatus)
        Dim resp = srvExt.Execute(storage, cmd, args.ToArray)

        If resp.ErrDescription <> "" Then
            Throw New Exception(resp.ErrDescription)
        End If

        Return True
    End Function

    ''' <summary>
    ''' The preference is sent first; an error from the service throws before any local state
    ''' changes.
    ''' </summary>
    Public Function SetUserPref(ByVal setting As String, ByVal value As String) As Boolean
        Dim cmd As String = "cat_User_SetPref"
        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(setting)
        args.Add(value)

        Dim resp = srvExt.Execute(storage, cmd, args.ToArray)

        If resp.ErrDescription <> "" Then
            Throw New Exception(resp.ErrDescription)
        End If

        ' The local rate changes only after the service accepted it, and the factor is then
        ' recomputed. The value is written with the invariant culture (frmSettings).
        If setting = "BaseMarkupRate" Then
            _baseMarkupRate = Decimal.Parse(value, Globalization.NumberFormatInfo.InvariantInfo)
            CheckExpressions()
        End If

        ' Every accepted preference is mirrored into Root.Settings, not only the markup rate.
        Root.Settings.SetValue(setting, value)
        Return True
    End Function

    ''' <summary>
    ''' Uses GetValue, whose payload is a string. CInt turns it into the returned number and throws
    ''' if the payload is not numeric. Service errors are raised as exceptions.
    ''' </summary>
    Public Function SendBasketAsOrder(ByVal comments As String) As Integer
        Dim cmd As String = "cat_ShoppingCart_SendOrder"
        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(comments)
        Dim resp = srvExt.GetValue(storage, cmd, args.ToArray)

        If resp.ErrDescription <> "" Then
            Throw New Exception(resp.ErrDescription)
        End If

        Return CInt(resp.Data)
    End Function

    ''' <summary>
    ''' Adds an HtmlDescription column built from the "OrderHistory_MasterDescrFormat" setting.
    ''' Bracketed column names in the setting are swapped for column indexes so it becomes a
    ''' String.Format pattern: with columns OrderId (0) and Total (1), "{[OrderId]} - {[Total]:N2}"
    ''' becomes "{0} - {1:N2}" and is filled from each row's ItemArray. The braces must be in the
    ''' setting itself, because only the bracketed name is replaced. No error description is checked
    ''' here.
    ''' </summary>
    Public Function GetOrderHistory(ByVal onlyPendingOrders As Boolean, ByVal dateFrom As Date, ByVal dateTo As Date, ByVal customerFilter As String) As DataTable
        Dim cmd As String = "cat_GetOrderHistory"
        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(onlyPendingOrders)
        args.Add(dateFrom)
        args.Add(dateTo)
        args.Add(customerFilter)
        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, "", 0)

        Dim t As DataTable = ExtractDataSet(resp).Tables(0)
        ' Added before the index loop, so it gets the last index and is part of ItemArray, still
        ' empty, when each row is formatted.
        t.Columns.Add("HtmlDescription")
        Dim fmt As String = Root.Settings.GetSetting("OrderHistory_MasterDescrFormat")
        For c = 0 To t.Columns.Count - 1
            fmt = fmt.Replace("[" & t.Columns(c).ColumnName & "]", c.ToString)
        Next

        For Each row As DataRow In t.Rows
            row("HtmlDescription") = String.Format(fmt, row.ItemArray)
        Next
        ' Marks the computed column values as unchanged, so the table reports no pending edits.
        t.AcceptChanges()

        Return t
    End Function


    ''' <summary>
    ''' No error check; whatever string the service returns is passed through.
    ''' </summary>
    Public Function GetAdminMessage() As String
        Dim cmd As String = "cat_GetAdminMessage"
        Dim args As List(Of Object) = CreateDefaulArgs()
        Dim resp = srvExt.GetValue(storage, cmd, args.ToArray)
        Return resp.Data
    End Function

    Public Function GetOrder(ByVal orderId As Integer) As DataTable
        Dim cmd As String = "cat_GetOrderLines"
        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(orderId)
        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, "", 0)
        Return ExtractDataSet(resp).Tables(0)
    End Function


    ''' <summary>
    ''' Unlike the other commands, only the software version is sent, without the session and user
    ''' Guids.
    ''' </summary>
    Public Function GetNewVersionUrl() As String
        Dim cmd As String = "cat_GetNewVersionUrl"

        Dim resp = srvExt.GetValue(storage, cmd, New Object() {Root.SwVersion})
        Return resp.Data
    End Function

    Private _isImpersonating As Boolean = False


    ''' <summary>
    ''' Returns False only for the "ERR_NOT_ACTIVATED" reply; any other error text throws. On
    ''' success the reply must hold three tables in fixed order: the session row, then the settings
    ''' table (key in column 0, value in column 1), then the delivery addresses. Delivery methods
    ''' are then fetched with a separate lookup call.
    ''' </summary>
    Public Function StartSession() As Boolean
        Dim cmd As String = "cat_Session_Start"
        Dim args = CreateDefaulArgs()
        args.Add(My.User.Name)
        args.Add(My.Computer.Info.OSVersion)
        args.Add("<IP_ADDRESS>")
        args.Add(Root.SwVersion)

        Dim resp As DataResponse = srvExt.GetData(storage, cmd, args.ToArray, "", 0)

        If resp.ErrDescription = "ERR_NOT_ACTIVATED" Then
            Return False
        ElseIf resp.ErrDescription <> "" Then
            Throw New Exception(resp.ErrDescription)
        Else
            Dim ds = ExtractDataSet(resp)

            ' Process session row
            '
            Dim sessionRow = ds.Tables(0).Rows(0)
            LoadCustomer(sessionRow)

            ' Process settings table
            '
            Dim settingsTable = ds.Tables(1)
            Root.Settings.SetValues(settingsTable)

            ' Runs after LoadCustomer, so a settings row named BaseMarkupFactor would replace the
            ' factor CheckExpressions has just computed.
            For Each row As DataRow In settingsTable.Rows
                Expressions(row(0).ToString) = row(1).ToString
            Next

            ' Process Delivery addresses
            '
            LoadDeliveryAddresses(ds.Tables(2))

            LoadLookups(DeliveryMethods, "DeliveryMethod")

            Return True
        End If

    End Function

    ''' <summary>
    ''' Copies the customer fields from a session row by column name and recomputes the markup
    ''' factor. CDec and CBool throw when those columns are empty, which aborts the caller with the
    ''' fields assigned before them already changed.
    ''' </summary>
    Private Sub LoadCustomer(ByVal sessionRow As DataRow)
        ' A SessionGuid value that casts to Nothing is replaced by New Guid instead of keeping the
        ' local one.
        _sessionGuid = If(CType(sessionRow("SessionGuid"), Guid?), New Guid)
        _customerCode = sessionRow("CustomerCode").ToString
        _customerName = sessionRow("CustomerName").ToString
        _roles = sessionRow("Roles").ToString
        _baseMarkupRate = CDec(sessionRow("BaseMarkupRate"))
        _isDisclaimerAccepted = CBool(sessionRow("IsDisclaimerAccepted"))

        CheckExpressions()
    End Sub

    Public ReadOnly Property IsImpersonating As Boolean
        Get
            Return _isImpersonating
        End Get
    End Property


    ''' <summary>
    ''' Customer code in force before the first ChangeCustomer; captured once and used to tell
    ''' whether the current customer differs from it.
    ''' </summary>
    Private _initialCustomerCode As String = ""

    ''' <summary>
    ''' Switches the session to another customer code and reloads the customer row, delivery
    ''' addresses and delivery methods; the settings table is not reapplied. No error description is
    ''' checked before the tables are read.
    ''' </summary>
    Public Sub ChangeCustomer(ByVal newCustomerCode As String)
        If _initialCustomerCode = "" Then
            _initialCustomerCode = Me.CustomerCode
        End If

        Dim cmd As String = "cat_ChangeCustomer"
        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(newCustomerCode)
        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, "", 0)
        Dim ds = ExtractDataSet(resp)

        Dim sessionRow = ds.Tables(0).Rows(0)
        LoadCustomer(sessionRow)

        LoadDeliveryAddresses(ds.Tables(2)) ' Reload DeliveryAddresses
        LoadLookups(DeliveryMethods, "DeliveryMethod")

        ' Example: starting as "C1", a change to "C2" gives True and a change back to "C1" gives
        ' False. If the starting code was empty, the capture above repeats on the next call.
        _isImpersonating = Me.CustomerCode <> _initialCustomerCode
    End Sub


    ''' <summary>
    ''' Reads the code from column 0 and the description from column 1 by position, not by name.
    ''' </summary>
    Private Sub LoadDeliveryAddresses(ByVal tbl As DataTable)
        DeliveryAddresses = New List(Of DeliveryAddress)
        For Each row As DataRow In tbl.Rows
            Dim addr As New DeliveryAddress
            addr.Code = row(0).ToString
            addr.Description = row(1).ToString
            DeliveryAddresses.Add(addr)
        Next
    End Sub

    ''' <summary>
    ''' Empties the given list first, so a failed lookup call leaves it empty rather than stale.
    ''' </summary>
    Private Sub LoadLookups(ByVal lst As IList(Of LookupObject), ByVal lookupType As String)
        lst.Clear()
        Dim tbl As DataTable = GetLookupEntries(lookupType)
        For Each row As DataRow In tbl.Rows
            Dim obj As New LookupObject(row)
            lst.Add(obj)
        Next
    End Sub

    Public Function GetLookupEntries(ByVal lookupType As String) As DataTable
        Dim cmd As String = "cat_LookupEntry_GetLines"
        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(lookupType)
        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, "", 0)

        Return ExtractDataSet(resp).Tables(0)
    End Function

    ''' <summary>
    ''' Dashes are removed, so "ABCD-1234" is sent as "ABCD1234". On success it starts the session
    ''' and returns that result, which can still be False. A failure with error text throws, and a
    ''' failure without text returns False.
    ''' </summary>
    Public Function ActivateUser(ByVal activationCode As String) As Boolean
        Dim cmd As String = "cat_Activation_Consume"
        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(activationCode.Replace("-", ""))
        Dim resp = srvExt.Execute(storage, cmd, args.ToArray)
        If resp.Success Then
            Return StartSession()
        ElseIf resp.ErrDescription <> "" Then
            Throw New Exception(resp.ErrDescription)
        End If

        Return False
    End Function

    ''' <summary>
    ''' Joins the shared "_common" file and the storage-specific one with a line break between them,
    ''' common first. The break is added whenever either is present, so a lone storage file comes
    ''' back with a leading CRLF; both missing gives "".
    ''' </summary>
    Public Function GetSettingsFile(ByVal key As String) As String
        Dim s1 = Me.GetSettingsFileInternal("_common", key)
        Dim s2 = Me.GetSettingsFileInternal(storage, key)

        If String.IsNullOrEmpty(s1) AndAlso String.IsNullOrEmpty(s2) Then
            Return ""
        Else
            Return s1 & vbCrLf & s2
        End If
    End Function

    ''' <summary>
    ''' Fetches "\settings\&lt;key&gt;.txt" from the given storage and decompresses it. Any
    ''' exception during fetch or decompression yields "" instead of propagating. The bytes are read
    ''' back as text by StreamReader with its default encoding detection.
    ''' </summary>
    Private Function GetSettingsFileInternal(ByVal theStorage As String, ByVal key As String) As String
        Dim ms As New IO.MemoryStream
        Dim res As String
        Try
            Dim bytes = Compression.DecompressByte(srvExt.GetFile(theStorage, String.Format("\settings\{0}.txt", key)).Data)
            ms.Write(bytes, 0, bytes.Count)
        Catch ex As Exception
            ms.Dispose()
            Return ""
        End Try
        ms.Position = 0
        Dim sr As New IO.StreamReader(ms)
        res = sr.ReadToEnd

        sr.Dispose()
        ms.Dispose()

        Return res
    End Function

    ''' <summary>
    ''' Errors throw; otherwise the first row of the first table supplies the customer code, the
    ''' customer name and the new activation code.
    ''' </summary>
    Public Function CreateActivationCode(ByVal customerCode As String, ByVal roles As String) As CreateActivationResult
        Dim cmd As String = "cat_Activation_Create"
        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(customerCode)
        args.Add(roles)
        Dim resp = srvExt.GetData(storage, cmd, args.ToArray(), "", 0)
        If resp.ErrDescription <> "" Then
            Throw New Exception(resp.ErrDescription)
        End If

        Dim dsResult = ExtractDataSet(resp)
        Dim dr = dsResult.Tables(0).Rows(0)

        Return New CreateActivationResult With {
            .CustomerCode = dr("CustomerCode").ToString,
            .CustomerName = dr("CustomerName").ToString,
            .ActivationCode = dr("ActivationCode").ToString
        }
    End Function

    ''' <summary>
    ''' The session Guid and user Guid go in as the first two arguments; callers append their own
    ''' arguments after these, so a command's own arguments start at the third position.
    ''' </summary>
    Private Function CreateDefaulArgs() As List(Of Object)
        Dim res As New List(Of Object)
        res.Add(SessionGuid)
        res.Add(ZgUserGuid)
        Return res
    End Function


    ''' <summary>
    ''' Same command as GetMatchingItems but with an empty pattern and the item code as an extra
    ''' third argument, and without the ItemSort view.
    ''' </summary>
    Public Function GetItemHeader(ByVal itemCode As String, ByVal tcdMode As Boolean) As DataTable
        Dim cmd As String = "cat_GetMatchingItems2"
        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add("")
        args.Add(tcdMode)
        args.Add(itemCode)

        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, "", 0)
        Dim t As DataTable = ExtractDataSet(resp).Tables(0)

        Return t
    End Function

    ''' <summary>
    ''' Cached twice: locally in dataCache and on the service under the same key for
    ''' defaultCacheDuration. Key example: roles "A|B", pattern "12" and fullTcd True give
    ''' "GetMatchingPatterns_A|B_12_True". The cached DataTable instance is handed to every caller,
    ''' so changes a caller makes to it show up in later results.
    ''' </summary>
    Public Function GetMatchingPatterns(ByVal pattern As String, ByVal fullTcd As Boolean) As DataTable
        Dim cacheKey As String = String.Format("GetMatchingPatterns_{0}_{1}_{2}", _roles, pattern, fullTcd)
        If dataCache.ContainsKey(cacheKey) Then
            Return CType(dataCache(cacheKey), DataTable)
        End If

        Dim cmd As String = "cat_GetMatchingPatterns"
        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(pattern)
        args.Add(fullTcd)

        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, cacheKey, defaultCacheDuration)
        Dim tbl As DataTable = ExtractDataSet(resp).Tables(0)

        dataCache(cacheKey) = tbl
        Return tbl
    End Function


    Public Function GetMatchingItems(ByVal pattern As String, ByVal fullTcd As Boolean) As DataTable
        Dim cmd As String = "cat_GetMatchingItems2"
        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(pattern)
        args.Add(fullTcd)

        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, "", 0)
        Dim t As DataTable = ExtractDataSet(resp).Tables(0)
        ' "ItemSort" holds a DataView sort expression; an empty setting leaves the view unsorted.
        t.DefaultView.Sort = Root.Settings.GetSetting("ItemSort", "")
        Return t
    End Function

    Public Function GetItems_FullText(ByVal pattern As String) As DataTable
        Dim cmd As String = "cat_GetItems_FullText"
        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(pattern)

        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, "", 0)
        Dim t As DataTable = ExtractDataSet(resp).Tables(0)
        t.DefaultView.Sort = Root.Settings.GetSetting("ItemSort", "")

        Return t
    End Function

    Public Function GetNewItems() As DataTable
        Dim cmd As String = "cat_GetNewItems"
        Dim args As List(Of Object) = CreateDefaulArgs()
        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, "", 0)
        Return ExtractDataSet(resp).Tables(0)
    End Function

    ''' <summary>
    ''' Goes to the remote storage and includes the current CustomerCode, so results follow
    ''' ChangeCustomer.
    ''' </summary>
    Public Function GetItemStock(ByVal itemCode As String) As DataTable
        Dim cmd As String = "web_GetStock"
        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(CustomerCode)
        args.Add(itemCode)

        Dim resp = srvExt.GetData(RemoteStorage, cmd, args.ToArray, "", 0)
        Dim t As DataTable = ExtractDataSet(resp).Tables(0)
        Return t
    End Function


    ''' <summary>
    ''' Sends the distinct item codes of the table to the remote stock command as one ";"-joined
    ''' string, capped near 4000 characters. The running total adds each row's code length,
    ''' duplicates included, and itemCodes.Count stands in for the separators. With 10-character
    ''' unique codes, row n is checked as 10n + (n - 1) &gt; 4000, so row 364 stops the loop and 363
    ''' codes (3992 characters joined) are sent. Rows past the cap get no stock. A Nothing table
    ''' returns Nothing without a call.
    ''' </summary>
    Public Function GetItemStockExt(ByVal itemsDataTable As DataTable) As DataTable
        If itemsDataTable Is Nothing Then
            Return Nothing
        End If

        Dim cmd As String = "web_GetStockExt"
        Dim args As List(Of Object) = CreateDefaulArgs()
        Dim itemCodes As New List(Of String)

        Dim acclen As Integer = 0
        For Each row As DataRow In itemsDataTable.Rows
            acclen += row("ItemCode").ToString.Length
            If acclen + itemCodes.Count > 4000 Then Exit For
            If Not itemCodes.Contains(row("ItemCode").ToString) Then
                itemCodes.Add(row("ItemCode").ToString)
            End If
        Next

        args.Add(CustomerCode)
        args.Add(String.Join(";", itemCodes.ToArray))
        args.Add(False)
        args.Add(_roles)

        Dim resp = srvExt.GetData(RemoteStorage, cmd, args.ToArray, "", 0)
        Dim t As DataTable = ExtractDataSet(resp).Tables(0)
        Return t
    End Function

    Public Function GetItemApps(ByVal itemCode As String, ByVal makeId As Integer, ByVal tcdMode As Boolean) As DataTable
        Dim cmd As String = "cat_GetItemApps2"
        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(itemCode)
        args.Add(makeId)
        args.Add(tcdMode)
        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, "", 0)
        Return ExtractDataSet(resp).Tables(0)
    End Function

    Public Function GetItemCross(ByVal itemCode As String, ByVal tcdMode As Boolean) As DataTable
        Dim cmd As String = "cat_GetItemCross2"
        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(itemCode)
        args.Add(tcdMode)

        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, "", 0)
        Return ExtractDataSet(resp).Tables(0)
    End Function


    ''' <summary>
    ''' Removes the local cache entries whose key starts with the prefix for the given kind; the
    ''' kind is compared without regard to case. Any other kind leaves the prefix empty, every key
    ''' matches, and the whole cache is cleared.
    ''' </summary>
    Public Sub ClearLocalCache(ByVal kind As String)
        Dim keysToRemove As New List(Of String)
        Dim prefix As String = ""
        If kind.ToLowerInvariant = "itemspecs" Then prefix = "GetItemSpecs_"
        If kind.ToLowerInvariant = "itemapps" Then prefix = "GetItemApps_"
        If kind.ToLowerInvariant = "itemcross" Then prefix = "GetItemCross_"

        ' Keys are collected first and removed in a second pass, because a Dictionary cannot be
        ' changed while it is being enumerated.
        For Each k As String In dataCache.Keys
            If k.StartsWith(prefix) Then
                keysToRemove.Add(k)
            End If
        Next

        For Each k As String In keysToRemove
            Try
                dataCache.Remove(k)
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Cached locally only; the service receives no cache key. ClearLocalCache("ItemSpecs") removes
    ''' these entries.
    ''' </summary>
    Public Function GetItemSpecs(ByVal itemCode As String) As DataTable
        Dim cacheKey As String = String.Format("GetItemSpecs_{0}_{1}", _roles, itemCode)
        If dataCache.ContainsKey(cacheKey) Then
            Return CType(dataCache(cacheKey), DataTable)
        End If

        Dim cmd As String = "cat_GetItemSpecs"
        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(itemCode)

        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, "", 0)
        Dim tbl As DataTable = ExtractDataSet(resp).Tables(0)

        dataCache(cacheKey) = tbl
        Return tbl
    End Function

    ''' <summary>
    ''' The app search steps form a chain: makes, then model years for a make, models for a make and
    ''' year, model types for a model and year, the item tree for a model type, and items for a
    ''' model type and tree node. The first four are cached locally and on the service; the last two
    ''' are fetched every time.
    ''' </summary>
    Public Function AppSearch_GetMakes() As DataTable
        Dim cacheKey As String = String.Format("AppSearch_GetMakes_{0}", _roles)
        If dataCache.ContainsKey(cacheKey) Then
            Return CType(dataCache(cacheKey), DataTable)
        End If

        Dim cmd As String = "cat_AppSearch_GetMakes"
        Dim args As List(Of Object) = CreateDefaulArgs()

        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, cacheKey, defaultCacheDuration)
        Dim tbl As DataTable = ExtractDataSet(resp).Tables(0)

        dataCache(cacheKey) = tbl
        Return tbl
    End Function

    Public Function AppSearch_GetModelYears(ByVal makeId As Integer) As DataTable
        ' An id of -1 returns Nothing without calling the service, so callers must handle Nothing.
        If makeId = -1 Then
            Return Nothing
        End If

        Dim cacheKey As String = String.Format("AppSearch_GetModelYears_{0}_{1}", _roles, makeId)
        If dataCache.ContainsKey(cacheKey) Then
            Return CType(dataCache(cacheKey), DataTable)
        End If

        Dim cmd As String = "cat_AppSearch_GetModelYears"

        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(makeId)

        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, cacheKey, defaultCacheDuration)
        Dim tbl As DataTable = ExtractDataSet(resp).Tables(0)

        dataCache(cacheKey) = tbl
        Return tbl
    End Function

    Public Function AppSearch_GetModels(ByVal makeId As Integer, ByVal modelYear As Integer) As DataTable
        If makeId = -1 Then
            Return Nothing
        End If

        Dim cacheKey As String = String.Format("AppSearch_GetModels_{0}_{1}_{2}", _roles, makeId, modelYear)
        If dataCache.ContainsKey(cacheKey) Then
            Return CType(dataCache(cacheKey), DataTable)
        End If

        Dim cmd As String = "cat_AppSearch_GetModels"

        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(makeId)
        args.Add(modelYear)

        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, cacheKey, defaultCacheDuration)
        Dim tbl As DataTable = ExtractDataSet(resp).Tables(0)

        dataCache(cacheKey) = tbl
        Return tbl
    End Function

    Public Function AppSearch_GetModelTypes(ByVal modelId As Integer, ByVal modelYear As Integer) As DataTable
        If modelId = -1 Then
            Return Nothing
        End If

        Dim cacheKey As String = String.Format("AppSearch_GetModelTypes_{0}_{1}_{2}", _roles, modelId, modelYear)
        If dataCache.ContainsKey(cacheKey) Then
            Return CType(dataCache(cacheKey), DataTable)
        End If

        Dim cmd As String = "cat_AppSearch_GetModelTypes"

        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(modelId)
        args.Add(modelYear)

        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, cacheKey, defaultCacheDuration)
        Dim tbl As DataTable = ExtractDataSet(resp).Tables(0)

        dataCache(cacheKey) = tbl
        Return tbl
    End Function

    ''' <summary>
    ''' Not cached; an id of -1 returns Nothing.
    ''' </summary>
    Public Function AppSearch_GetItemTree(ByVal modelTypeId As Integer) As DataTable
        If modelTypeId = -1 Then
            Return Nothing
        End If

        Dim cmd As String = "cat_AppSearch_GetItemTree"

        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(modelTypeId)

        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, "", 0)
        Return ExtractDataSet(resp).Tables(0)
    End Function

    Public Function AppSearch_GetItems(ByVal modelTypeId As Integer, ByVal searchNodeId As Integer) As DataTable
        If modelTypeId = -1 Then
            Return Nothing
        End If

        ' Both ids must be set; either one at -1 returns Nothing.
        If searchNodeId = -1 Then
            Return Nothing
        End If

        Dim cmd As String = "cat_AppSearch_GetItems"

        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(modelTypeId)
        args.Add(searchNodeId)

        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, "", 0)
        Return ExtractDataSet(resp).Tables(0)
    End Function


    ''' <summary>
    ''' Returns immediately. The distinct item codes are sent "|"-joined to the remote storage
    ''' through the client's asynchronous call, tagged with the state string "GetItemRealtimeInfos".
    ''' The reply is not handled in this method.
    ''' </summary>
    Public Sub GetItemRealtimeInfosAsync(ByVal dtItems As DataTable)

        Dim itemCodes As New List(Of String)

        For Each row As DataRow In dtItems.Rows
            Dim itemCode = row("ItemCode").ToString
            If Not itemCodes.Contains(itemCode) Then
                itemCodes.Add(itemCode)
            End If
        Next

        Dim cmd As String = "cat_GetItemRealtimeInfos"
        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(String.Join("|", itemCodes.ToArray))

        srvExt.GetDataAsync(RemoteStorage, cmd, args.ToArray, "", 0, "GetItemRealtimeInfos")
    End Sub

    Public Function GetCustomers(ByVal pattern As String) As DataTable
        Dim cmd As String = "cat_GetCustomers"

        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(pattern)

        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, "", 0)
        Return ExtractDataSet(resp).Tables(0)
    End Function

    ''' <summary>
    ''' Sends the current CustomerCode to the remote storage and, unlike GetItemStock, turns an
    ''' error description into an exception.
    ''' </summary>
    Public Function GetItemTransactions(ByVal itemCode As String) As DataTable
        Dim cmd As String = "cat_GetItemTransactions"

        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(CustomerCode)
        args.Add(itemCode)

        Dim resp = srvExt.GetData(RemoteStorage, cmd, args.ToArray, "", 0)
        If resp.ErrDescription <> "" Then
            Throw New Exception(resp.ErrDescription)
        End If
        Return ExtractDataSet(resp).Tables(0)
    End Function

    ''' <summary>
    ''' The key uses args.ToString, so it relies on GeneralSearchArgs producing a text that differs
    ''' for each argument set. Arg01 to Arg10 are sent in order after the default arguments.
    ''' </summary>
    Public Function GetGeneralSearchArgs(ByVal args As GeneralSearchArgs) As DataSet
        Dim cacheKey As String = String.Format("GeneralSearch_GetArgs_{0}_{1}", _roles, args.ToString)
        If dataCache.ContainsKey(cacheKey) Then Return CType(dataCache(cacheKey), DataSet)

        Dim cmd As String = "cat_GeneralSearch_GetArgs"

        Dim argsList As List(Of Object) = CreateDefaulArgs()
        argsList.Add(args.Arg01)
        argsList.Add(args.Arg02)
        argsList.Add(args.Arg03)
        argsList.Add(args.Arg04)
        argsList.Add(args.Arg05)
        argsList.Add(args.Arg06)
        argsList.Add(args.Arg07)
        argsList.Add(args.Arg08)
        argsList.Add(args.Arg09)
        argsList.Add(args.Arg10)

        Dim resp = srvExt.GetData(storage, cmd, argsList.ToArray, cacheKey, defaultCacheDuration)
        If Not String.IsNullOrEmpty(resp.ErrDescription) Then
            Throw New Exception(resp.ErrDescription)
        End If

        Dim ds = ExtractDataSet(resp)
        ' The placeholder row is inserted before the DataSet is cached, so a cache hit returns
        ' tables that already have it and no second row is added.
        For Each t As DataTable In ds.Tables
            InsertFirstRow(t, "", "(Χωρίς Επιλογή)")
        Next

        dataCache(cacheKey) = ds
        Return ds
    End Function

    ''' <summary>
    ''' Inserts at position 0 a row whose first two columns get value and text; AcceptChanges keeps
    ''' it from counting as a pending insert.
    ''' </summary>
    Private Function InsertFirstRow(ByVal lookupTable As DataTable, ByVal value As String, ByVal text As String) As DataRow
        Dim newRow = lookupTable.NewRow
        newRow.ItemArray = New Object() {value, text}
        lookupTable.Rows.InsertAt(newRow, 0)
        lookupTable.AcceptChanges()
        Return newRow
    End Function


    ''' <summary>
    ''' Sends the same ten arguments as GetGeneralSearchArgs but is never cached.
    ''' </summary>
    Public Function GetGeneralSearchItems(ByVal args As GeneralSearchArgs) As DataTable
        Dim cmd As String = "cat_GeneralSearch_GetItems"

        Dim argsList As List(Of Object) = CreateDefaulArgs()
        argsList.Add(args.Arg01)
        argsList.Add(args.Arg02)
        argsList.Add(args.Arg03)
        argsList.Add(args.Arg04)
        argsList.Add(args.Arg05)
        argsList.Add(args.Arg06)
        argsList.Add(args.Arg07)
        argsList.Add(args.Arg08)
        argsList.Add(args.Arg09)
        argsList.Add(args.Arg10)

        Dim resp = srvExt.GetData(storage, cmd, argsList.ToArray, "", 0)
        If Not String.IsNullOrEmpty(resp.ErrDescription) Then
            Throw New Exception(resp.ErrDescription)
        End If
        Dim dsResult = ExtractDataSet(resp)
        Dim t As DataTable = dsResult.Tables(0)

        ' ADD RELATIONS
        '
        If dsResult.Tables.Count > 1 Then
            ' TABLES MUST CONTAIN A DETAILID COLUMN
            '
            If dsResult.Tables(0).Columns.Contains("DetailId") AndAlso dsResult.Tables(1).Columns.Contains("DetailId") Then
                ' The False argument creates the relation without constraints, so detail rows
                ' without a matching master and duplicate master ids raise no errors. Table 0
                ' stays attached to its DataSet, so callers reach the detail rows through
                ' GetChildRows("Detail").
                dsResult.Relations.Add("Detail", dsResult.Tables(0).Columns("DetailId"), dsResult.Tables(1).Columns("DetailId"), False)
            End If
        End If

        t.DefaultView.Sort = Root.Settings.GetSetting("ItemSort", "")
        Return t
    End Function


    ''' <summary>
    ''' When the table has AddToOrder, LineValue becomes an expression column and OrderValue counts
    ''' a line only when AddToOrder is True. Example: Qty 3 and NetPrice 2.50 give LineValue 7.50,
    ''' and OrderValue 7.50 or 0. Expression columns recompute when Qty or AddToOrder is edited in
    ''' the table. A LineValue column must exist whenever AddToOrder does.
    ''' </summary>
    Public Function ShoppingCart_GetItems() As DataTable
        Dim cmd As String = "cat_ShoppingCart_GetLines"
        Dim args As List(Of Object) = CreateDefaulArgs()
        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, "", 0)
        Dim t As DataTable = ExtractDataSet(resp).Tables(0)

        If t.Columns.Contains("AddToOrder") Then
            t.Columns("LineValue").Expression = "[Qty]*[NetPrice]"
            If Not t.Columns.Contains("OrderValue") Then
                t.Columns.Add("OrderValue", GetType(Decimal))
                t.Columns("OrderValue").Expression = "IIF([AddToOrder]=True, [Qty]*[NetPrice], 0)"
            End If
        End If
        Return t
    End Function

    Public Function ShoppingCart_GetItem(ByVal itemCode As String) As DataTable
        Dim cmd As String = "cat_ShoppingCart_GetLine"
        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(itemCode)
        Dim resp = srvExt.GetData(storage, cmd, args.ToArray, "", 0)
        Return ExtractDataSet(resp).Tables(0)
    End Function

    ''' <summary>
    ''' Returns the integer from the service on success; an unsuccessful reply and any exception
    ''' both give -1.
    ''' </summary>
    Public Function ShoppingCart_SetItem(ByVal itemCode As String, ByVal qty As Integer) As Integer
        Dim cmd As String = "cat_ShoppingCart_SetLine"
        Dim args As List(Of Object) = CreateDefaulArgs()
        args.Add(itemCode)
        args.Add(qty)
        Try
            Dim resp = srvExt.GetValue(storage, cmd, args.ToArray)
            If resp.Success Then
                Return CInt(resp.Data)
            End If
        Catch ex As Exception
        End Try

        Return -1
    End Function

    ''' <summary>
    ''' Any exception is turned into False.
    ''' </summary>
    Public Function ShoppingCart_Clear() As Boolean
        Dim cmd As String = "cat_ShoppingCart_Clear"
        Dim args As List(Of Object) = CreateDefaulArgs()

        Dim res As Boolean = False
        Try
            res = srvExt.Execute(storage, cmd, args.ToArray).Success
        Catch ex As Exception
            res = False
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Copies realtime columns into the item table by ItemCode. Missing columns are added first
    ''' with the realtime column's type. Then each realtime row updates the first item row with the
    ''' same code, so later duplicates of that code keep their old values. Every column except
    ''' ItemCode (any letter case) is copied, and a value that cannot be assigned is skipped
    ''' silently. A Nothing realtime table changes nothing.
    ''' </summary>
    Public Sub MergeItemRealtimeInfos(ByVal dtItems As DataTable, ByVal dtRealtime As DataTable)
        If dtRealtime IsNot Nothing Then
            For Each col As DataColumn In dtRealtime.Columns
                If Not dtItems.Columns.Contains(col.ColumnName) Then
                    dtItems.Columns.Add(col.ColumnName, col.DataType)
                End If
            Next

            For Each dr As DataRow In dtRealtime.Rows
                Dim itemCode = dr("ItemCode").ToString
                For Each row As DataRow In dtItems.Rows
                    If row("ItemCode").ToString = itemCode Then
                        For Each rtinfoCol As DataColumn In dr.Table.Columns
                            If rtinfoCol.ColumnName.ToLowerInvariant <> "itemcode" Then
                                Try
                                    row(rtinfoCol.ColumnName) = dr(rtinfoCol)
                                Catch ex As Exception
                                End Try
                            End If
                        Next
                        Exit For
                    End If
                Next
            Next
            ' Clears the row states the copies produced, so the item table shows no pending
            ' changes.
            dtItems.AcceptChanges()
        End If
    End Sub


#Region "Helper Methods"

    ''' <summary>
    ''' The image Guid is the file name; every image method here uses this path as its local cache.
    ''' </summary>
    Public Function GetImagePath(ByVal imageGuid As Guid) As String
        Return IO.Path.Combine(Me.picCacheRoot, imageGuid.ToString & ".jpg")
    End Function

    ''' <summary>
    ''' Prefers the cached file. Otherwise the "ImageUrlFormat" setting is filled with {0} as the
    ''' Guid and {1} as the remote storage name. The file is not checked here.
    ''' </summary>
    Public Function GetImageUrl(ByVal imageGuid As Guid) As String
        Dim path As String = GetImagePath(imageGuid)
        If IO.File.Exists(path) Then
            Return path
        End If

        Return String.Format(Root.Settings.GetSetting("ImageUrlFormat"), imageGuid, Me.RemoteStorage)
    End Function

#Region "IMAGE DOWNLOADING"


    ''' <summary>
    ''' A cached file is returned as-is without checking it. Otherwise the image is downloaded and
    ''' decoded before saving, so only bytes that decode as an image reach the cache. A failed
    ''' download or invalid data returns Nothing and writes nothing.
    ''' </summary>
    Public Function GetImageBytes(ByVal imageGuid As Guid) As Byte()
        Dim path As String = GetImagePath(imageGuid)
        If IO.File.Exists(path) Then
            Return IO.File.ReadAllBytes(path)
        Else
            Dim url As String = String.Format(Root.Settings.GetSetting("ImageUrlFormat"), imageGuid, Me.RemoteStorage)

            Dim wc As New Net.WebClient
            Try
                Dim imageBytes = wc.DownloadData(url)
                If IsValidImage(imageBytes) Then
                    IO.File.WriteAllBytes(path, imageBytes)

                    Return imageBytes
                End If
            Catch ex As Exception
            Finally
                wc.Dispose()
            End Try

            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Unlike GetImageBytes, the existing file is checked and deleted when it does not decode,
    ''' while the fresh download is written without being checked. Errors are swallowed and nothing
    ''' is returned.
    ''' </summary>
    Public Sub DownloadImage2(ByVal imageGuid As Guid)
        Dim path As String = GetImagePath(imageGuid)
        If IO.File.Exists(path) Then
            If IsValidImage(path) Then
                Exit Sub
            Else
                Try
                    IO.File.Delete(path)
                Catch ex As Exception
                    ' ignore any error
                End Try
            End If
        End If


        Dim url As String = String.Format(Root.Settings.GetSetting("ImageUrlFormat"), imageGuid, Me.RemoteStorage)

        Try
            Dim b() As Byte

            Dim wc As New Net.WebClient
            b = wc.DownloadData(url)
            IO.File.WriteAllBytes(path, b)

            wc.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The Guid comes from PicsController.GetMD5 over the original bytes, so it is the same for a
    ''' given upload even when a resized copy is sent. Images over 100000 bytes are decoded and
    ''' passed to GetResizedImage with 1200 by 900 before sending. Success requires a first cell of
    ''' exactly "SUCCESS", case-sensitive, unlike AcceptDislaimer.
    ''' </summary>
    Public Function SetItemImage(ByVal itemCode As String, ByVal imageBytes As Byte()) As Guid
        Dim imageGuid = PicsController.GetMD5(imageBytes)
        Dim sendBytes As Byte() = {}
        If imageBytes.Length > 100000 Then
            Using img As Image = Image.FromStream(New IO.MemoryStream(imageBytes)), resized As Image = PicsController.GetResizedImage(img, New Size(1200, 900))
                sendBytes = PicsController.ImageToBytes(resized)
            End Using
        Else
            sendBytes = imageBytes
        End If

        ' Goes through Root.DataService rather than Me, so it uses whatever instance Root holds.
        Dim resp As String = Root.DataService.GetData("admin_SetItemPhoto", itemCode, imageGuid, sendBytes).Tables(0).Rows(0)(0).ToString
        If resp = "SUCCESS" Then
            Return imageGuid
        Else
            Throw New Exception("An error occured while saving the image")
        End If
    End Function

    ''' <summary>
    ''' Skips the upload when Root.DataService.GetImageBytes finds the image, which may download it
    ''' and write it to the local cache as a side effect. Otherwise it resizes and uploads like
    ''' SetItemImage, but under a different command and without an item code.
    ''' </summary>
    Public Function SaveImage(ByVal imageBytes As Byte()) As Guid
        Dim imageGuid = PicsController.GetMD5(imageBytes)
        Dim chkBytes = Root.DataService.GetImageBytes(imageGuid)
        If chkBytes IsNot Nothing Then
            Return imageGuid
        End If

        Dim sendBytes As Byte() = {}
        If imageBytes.Length > 100000 Then
            Using img As Image = Image.FromStream(New IO.MemoryStream(imageBytes)), resized As Image = PicsController.GetResizedImage(img, New Size(1200, 900))
                sendBytes = PicsController.ImageToBytes(resized)
            End Using
        Else
            sendBytes = imageBytes
        End If

        Dim resp As String = Root.DataService.GetData("admin_SetPhoto", imageGuid, sendBytes).Tables(0).Rows(0)(0).ToString
        If resp = "SUCCESS" Then
            Return imageGuid
        Else
            Throw New Exception("An error occured while saving the image")
        End If
    End Function


    ''' <summary>
    ''' Decoding is the test. Using disposes the image at once, which releases the file so it can be
    ''' deleted afterwards.
    ''' </summary>
    Private Function IsValidImage(ByVal path As String) As Boolean
        Try
            Using Image.FromFile(path)
                Return True
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same decoding test on bytes held in memory.
    ''' </summary>
    Private Function IsValidImage(ByVal imageBytes As Byte()) As Boolean
        Try
            Using ms As New IO.MemoryStream(imageBytes)
                Using Image.FromStream(ms)
                    Return True
                End Using
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region "Used for report execution"

    ''' <summary>
    ''' Default-storage call with the given arguments appended after the session ones; errors throw
    ''' and nothing is cached.
    ''' </summary>
    Public Function GetData(ByVal commandName As String, ByVal ParamArray params() As Object) As DataSet
        Dim args As List(Of Object) = CreateDefaulArgs()
        For Each p In params
            args.Add(p)
        Next

        Dim resp = srvExt.GetData(storage, commandName, args.ToArray, "", 0)
        If resp.ErrDescription <> "" Then
            Throw New Exception(resp.ErrDescription)
        End If
        Return ExtractDataSet(resp)
    End Function

#End Region

#End Region

#End Region

#Region "Special Methods"

    ''' <summary>
    ''' An empty storage name falls back to the default storage, and "remote" in any letter case
    ''' goes to the remote storage; any other value is used as the storage name itself. The
    ''' parameter shadows the storage property inside this method.
    ''' </summary>
    Public Function GetData(ByVal storage As String, ByVal commandName As String, ByVal params() As Object) As DataSet
        If String.IsNullOrEmpty(storage) Then Return GetData(commandName, params)
        If storage.ToLowerInvariant = "remote" Then Return Me.GetRemoteData(commandName, params)

        Dim args As List(Of Object) = CreateDefaulArgs()
        For Each p In params
            args.Add(p)
        Next

        Dim resp = srvExt.GetData(storage, commandName, args.ToArray, "", 0)
        If resp.ErrDescription <> "" Then
            Throw New Exception(resp.ErrDescription)
        End If
        Return ExtractDataSet(resp)
    End Function

    ''' <summary>
    ''' With cacheResult, the key is the command, the roles and each argument joined by "_", with
    ''' Nothing as an empty segment: "cat_X", roles "R" and arguments {5, Nothing} give
    ''' "cat_X_R_5_". A hit returns the stored DataSet; otherwise the key is also passed to the
    ''' service with defaultCacheDuration.
    ''' </summary>
    Public Function GetData(ByVal commandName As String, ByVal params() As Object, ByVal cacheResult As Boolean) As DataSet
        Dim cacheKey As String = ""
        If cacheResult Then
            cacheKey = commandName & "_" & _roles
            For Each p In params
                If p IsNot Nothing Then
                    cacheKey &= "_" & p.ToString
                Else
                    cacheKey &= "_"
                End If
            Next
            If dataCache.ContainsKey(cacheKey) Then
                Return CType(dataCache(cacheKey), DataSet)
            End If
        End If

        Dim args As List(Of Object) = CreateDefaulArgs()
        For Each p In params
            args.Add(p)
        Next

        Dim resp = srvExt.GetData(storage, commandName, args.ToArray, cacheKey, defaultCacheDuration)
        If resp.ErrDescription <> "" Then
            Throw New Exception(resp.ErrDescription)
        End If
        Dim ds = ExtractDataSet(resp)

        dataCache(cacheKey) = ds
        Return ds
    End Function

    ''' <summary>
    ''' Same as the default GetData but sent to the remote storage.
    ''' </summary>
    Public Function GetRemoteData(ByVal commandName As String, ByVal ParamArray params() As Object) As DataSet
        Dim args As List(Of Object) = CreateDefaulArgs()
        For Each p In params
            args.Add(p)
        Next

        Dim resp = srvExt.GetData(RemoteStorage, commandName, args.ToArray, "", 0)
        If resp.ErrDescription <> "" Then
            Throw New Exception(resp.ErrDescription)
        End If

        Return ExtractDataSet(resp)
    End Function

    ''' <summary>
    ''' Returns the reply's Data string; errors throw.
    ''' </summary>
    Public Function Execute(ByVal commandName As String, ByVal ParamArray params() As Object) As String
        Dim args As List(Of Object) = CreateDefaulArgs()
        For Each p In params
            args.Add(p)
        Next

        Dim resp = srvExt.Execute(storage, commandName, args.ToArray)
        If resp.ErrDescription <> "" Then
            Throw New Exception(resp.ErrDescription)
        End If
        Return resp.Data
    End Function


    ''' <summary>
    ''' Same as AppSetting_Get("ScrollingText"); a reply without rows throws.
    ''' </summary>
    Public Function GetScrollingText() As String
        Return Root.DataService.GetData("cat_AppSetting_Get", "ScrollingText").Tables(0).Rows(0)(0).ToString
    End Function

    Public Function AppSetting_Get(key As String) As String
        Return Root.DataService.GetData("cat_AppSetting_Get", key).Tables(0).Rows(0)(0).ToString
    End Function
    ''' <summary>
    ''' Writes the value, then reads it back, so the caller gets what the service stored; any
    ''' failure in either step returns "".
    ''' </summary>
    Public Function AppSetting_Set(key As String, value As String) As String
        Try
            Root.DataService.Execute("cat_AppSetting_Set", key, value)
            Return AppSetting_Get(key)
        Catch ex As Exception
            Return ""
        End Try
    End Function


#End Region


End Class
