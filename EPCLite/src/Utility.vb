' Shared helpers for a DevExpress WinForms client that load content for the active ImplSpec and
' configure grids, lookups and fonts from Root.Settings and Root.Translator. HTML, report XML and
' PNG images are first requested under My.Settings.RootUrl; reports and web images are cached in
' case-insensitive dictionaries, and images fall back to local implspec folders. Grid setup runs
' in layers: SetupBaseGrid makes the view read-only, SetUpGrid or SetUpItemGrid add columns named
' by settings keys, and SetupKnownColumns attaches editors and the shared Shared event handlers
' for cart quantity, image clicks and double-click details. HTML description columns are filled
' from translated templates by turning [Column] tokens into String.Format indexes. The class also
' builds panels by reflection, pushes high-contrast fonts down a control tree and supplies grid
' tooltips from companion columns or child rows.
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraTab

Public Class Utility
    Private Shared wfrm As WaitForm1
    ''' <summary>
    ''' Filled lazily by CheckForGridLogo; while no GridLogo image exists it stays Nothing, so every
    ''' grid setup tries the lookup again.
    ''' </summary>
    Private Shared gridLogo As Image
    ''' <summary>
    ''' These shared Font instances are assigned to every control SetupHighContrast visits.
    ''' NormalFont is what the controls get back when high-contrast mode is off.
    ''' </summary>
    Public Shared HighContrastFont As Font = New Font("Tahoma", 12)
    Public Shared NormalFont As Font = New Font("Segoe UI", 8.25F)
    ''' <summary>
    ''' A failed download is cached as an empty array, so a missing report is not requested again
    ''' for the rest of the session. Keys differing only in case share one entry.
    ''' </summary>
    Private Shared _reports As New Dictionary(Of String, Byte())(StringComparer.InvariantCultureIgnoreCase)
    ''' <summary>
    ''' Builds RootUrl + "uploads/&lt;active spec&gt;/html/&lt;key&gt;.html". Results are not
    ''' cached, so each call goes to the network. Any download error yields "", so a missing page
    ''' and an empty page look the same to the caller.
    ''' </summary>
    Public Shared Function GetHtml(key As String) As String
        Dim path = $"{My.Settings.RootUrl}uploads/{ImplSpec.Active}/html/{key}.html"
        Dim result = ""
        Using client = New WebClient()
            Try
                result = client.DownloadString(path)
            Catch ex As Exception
                result = ""
            End Try
        End Using
        Return result
    End Function
    ''' <summary>
    ''' Cache first, then RootUrl + "uploads/&lt;active spec&gt;/rpt/&lt;key&gt;.xml". Because the
    ''' cache ignores case, "Invoice" and "invoice" return the same bytes once either has been
    ''' loaded.
    ''' </summary>
    Public Shared Function GetReport(key As String) As Byte()
        If _reports.ContainsKey(key) Then Return _reports(key)
        Dim path = $"{My.Settings.RootUrl}uploads/{ImplSpec.Active}/rpt/{key}.xml"
        Dim result As Byte() = New Byte() {}
        Using client = New WebClient()
            client.Encoding = System.Text.Encoding.UTF8
            Try
                result = client.DownloadData(path)
            Catch ex As Exception
                result = New Byte() {}
            End Try
        End Using
        ' Stored even when empty, which is what stops repeated requests for the same missing key.
        _reports(key) = result
        Return result
    End Function
    Private Shared RegImg As New Regex("\b(img:(?<ImageKey>\w+))", RegexOptions.Compiled)
    ''' <summary>
    ''' Matches tokens such as "lang:Title". The trailing \b keeps the token from ending inside a
    ''' longer word.
    ''' </summary>
    Private Shared RegLang As New Regex("\b(lang:(?<LangKey>\w+))\b", RegexOptions.Compiled)
    ''' <summary>
    ''' Matches "[Field]" or "[Field:Format]". For example, "[Price:n2]" gives FieldName "Price" and
    ''' Format "n2". The format must be word characters only, so "[Price:0.00]" is not matched and
    ''' stays as literal text.
    ''' </summary>
    Private Shared RegField As New Regex("([[](?<FieldName>\w+)(:(?<Format>\w+))?])", RegexOptions.Compiled)

    ''' <summary>
    ''' Turns a label template into a composite format string and fills it from one row. Brace
    ''' escaping comes first, then lang: tokens become translations, then field tokens become
    ''' {ordinal[:format]}. Finally String.Format runs over row.ItemArray. A null row or an empty
    ''' template returns "".
    ''' </summary>
    Public Shared Function FormatHtmlLabel(htmlFormat As String, row As DataRow) As String
        If row Is Nothing Then Return $""
        If String.IsNullOrEmpty(htmlFormat) Then Return ""
        ' Doubling the template's own braces lets literal braces in the HTML come through the
        ' final String.Format unchanged: "a{b}" becomes "a{{b}}" and prints as "a{b}". This must
        ' happen before field tokens add real placeholders.
        htmlFormat = htmlFormat.Replace("{", "{{")
        htmlFormat = htmlFormat.Replace("}", "}}")
        Dim table = row.Table
        'Gestione Language
        For Each m As Match In RegLang.Matches(htmlFormat)
            Dim sourceString = m.Value
            Dim langKey = m.Groups("LangKey").Value
            Dim translatedString = Root.Translator.TryGetString(langKey, langKey)
            ' "$" is doubled because Regex.Replace treats "$" in the replacement as a substitution
            ' marker. The \b anchors stop "lang:Title" from replacing the start of
            ' "lang:TitleLong". Repeated tokens are all replaced on their first match, so later
            ' matches of the same token find nothing left to replace.
            htmlFormat = Regex.Replace(htmlFormat, $"\b{sourceString}\b", translatedString.Replace("$", "$$"))
        Next
        'Gestione Data
        For Each m As Match In RegField.Matches(htmlFormat)
            Dim fieldName = m.Groups("FieldName").Value
            Dim sourceString = m.Value
            Dim format = m.Groups("Format").Value
            If Not table.Columns.Contains(fieldName) Then
                ' Tokens for columns the table lacks are removed, so they print nothing rather
                ' than breaking the format.
                htmlFormat = htmlFormat.Replace(sourceString, "")
                Continue For
            End If
            If format <> "" Then
                htmlFormat = htmlFormat.Replace(sourceString, "{" & table.Columns(fieldName).Ordinal.ToString & ":" & format & "}")
            Else
                htmlFormat = htmlFormat.Replace(sourceString, "{" & table.Columns(fieldName).Ordinal.ToString & "}")
            End If
        Next
        ' ItemArray lists values in column order, so each ordinal placeholder points straight at
        ' its value. DBNull values format as an empty string.
        Dim res = String.Format(htmlFormat, row.ItemArray)
        Return res
    End Function
    ''' <summary>
    ''' Looks in the active spec folder first, then in _common. Returns Nothing when neither file
    ''' exists and builds a new Icon on every call.
    ''' </summary>
    Public Shared Function GetAppIcon() As Icon
        Dim pathList = New List(Of String)
        pathList.Add($"{My.Application.Info.DirectoryPath}\implspec\{ImplSpec.Active}\img\AppIcon.ico")
        pathList.Add($"{My.Application.Info.DirectoryPath}\implspec\_common\img\AppIcon.ico")
        For Each ic In pathList
            If File.Exists(ic) Then Return New Icon(ic)
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Web image cache. A failed download is stored as Nothing, so later calls for that key skip
    ''' the network and fall straight to local files.
    ''' </summary>
    Private Shared WebImages As New Dictionary(Of String, Image)(StringComparer.InvariantCultureIgnoreCase)
    Private Shared Function GetResImageFromWeb(key As String) As Image
        If WebImages.ContainsKey(key) Then Return WebImages(key)
        Dim path = $"{My.Settings.RootUrl}uploads/{ImplSpec.Active}/img/{key}.png"
        Dim resArr As Byte() = Nothing
        Try
            Using client = New WebClient()
                resArr = client.DownloadData(path)
                ' The MemoryStream stays open on purpose, because an Image built from a stream
                ' needs that stream for as long as the image lives.
                Dim img = Image.FromStream(New MemoryStream(resArr))
                WebImages(key) = img
            End Using
        Catch ex As Exception
            WebImages(key) = Nothing
        End Try
        Return WebImages(key)
    End Function
    ''' <summary>
    ''' Tries the web image first, then six local candidates in order: png, jpg and gif in the
    ''' active spec folder, then the same three in _common. The first file that exists wins. Local
    ''' files are read fully into memory so they stay unlocked, and they are not cached, so each
    ''' call returns a new Image. Web results are one shared cached instance.
    ''' </summary>
    Public Shared Function GetResImage(key As String) As Image
        Dim imgFromWeb As Image = GetResImageFromWeb(key)
        If imgFromWeb IsNot Nothing Then Return imgFromWeb
        Dim pathList = New List(Of String)
        pathList.Add($"{My.Application.Info.DirectoryPath}\implspec\{ImplSpec.Active}\img\{key}.png")
        pathList.Add($"{My.Application.Info.DirectoryPath}\implspec\{ImplSpec.Active}\img\{key}.jpg")
        pathList.Add($"{My.Application.Info.DirectoryPath}\implspec\{ImplSpec.Active}\img\{key}.gif")
        pathList.Add($"{My.Application.Info.DirectoryPath}\implspec\_common\img\{key}.png")
        pathList.Add($"{My.Application.Info.DirectoryPath}\implspec\_common\img\{key}.jpg")
        pathList.Add($"{My.Application.Info.DirectoryPath}\implspec\_common\img\{key}.gif")
        For Each ic In pathList
            If File.Exists(ic) Then Return Image.FromStream(New MemoryStream(File.ReadAllBytes(ic)))
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns Nothing when no image exists at all. Otherwise it hands the image to
    ''' PicsController.GetResizedImage.
    ''' </summary>
    Public Shared Function GetResImage(key As String, newSize As Size) As Image
        Dim img = GetResImage(key)
        If img Is Nothing Then Return Nothing
        Return PicsController.GetResizedImage(img, newSize)
    End Function
    ''' <summary>
    ''' Failures from showing the wait form or sending it the message are swallowed, so a wait form
    ''' can never stop the caller's work.
    ''' </summary>
    Public Shared Sub ShowWaitForm(message As String)
        Try
            SplashScreenManager.ShowForm(GetType(WaitForm1))
            SplashScreenManager.Default.SendCommand(Nothing, message)
        Catch ex As Exception

        End Try
    End Sub
    Public Shared Sub HideWaitForm()
        Try
            SplashScreenManager.CloseForm()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Baseline for every grid: no adding, deleting or editing, no group panel, no row indicator
    ''' and no automatic column widths. Callers that need editing, such as SetUpItemGrid, turn
    ''' Editable back on after this call.
    ''' </summary>
    Public Shared Sub SetupBaseGrid(gvw As GridView)
        With gvw.OptionsBehavior
            .AllowAddRows = DefaultBoolean.False
            .AllowDeleteRows = DefaultBoolean.False
            .Editable = False
        End With
        gvw.OptionsView.ShowGroupPanel = False
        gvw.OptionsView.ColumnAutoWidth = False
        gvw.OptionsView.ShowIndicator = False
        gvw.OptionsBehavior.EditorShowMode = EditorShowMode.MouseDown
        gvw.GridControl.ShowOnlyPredefinedDetails = True
        CheckForGridLogo(gvw)
    End Sub
    Private Shared Sub CheckForGridLogo(gvw As GridView)

        ' The logo is requested once at 150x24 and reused by later grids while it exists.
        If gridLogo Is Nothing Then gridLogo = GetResImage("GridLogo", New Size(150, 24))
        If gridLogo Is Nothing Then Exit Sub

    End Sub
    ''' <summary>
    ''' For each configured price column that the view has, visibility follows the user's
    ''' visible-column list. An optional ColExpression_&lt;name&gt; setting can turn the column into
    ''' an unbound decimal column. Tokens [#key#] are replaced from DataService.Expressions:
    ''' "[#Disc#]*[Price]" with Disc = "0.9" becomes "0.9*[Price]".
    ''' </summary>
    Public Shared Sub CheckGridColsForSettings(gvw As GridView)
        Dim availableCols = Root.Settings.GetList("AvailablePriceCols")
        Dim userVisibleCols = Root.Settings.UserVisiblePriceCols
        For Each colName In availableCols
            Dim colObj = gvw.Columns.ColumnByFieldName(colName)
            If colObj Is Nothing Then Continue For
            colObj.Visible = userVisibleCols.Contains(colName)
            Dim expression = Root.Settings.GetSetting($"ColExpression_{colName}", "")
            For Each key In Root.DataService.Expressions.Keys
                expression = expression.Replace($"[#{key}#]", Root.DataService.Expressions(key))
            Next

            ' Visibility is already applied at this point, so a column without an expression still
            ' follows the user's choice but stays bound to its data field.
            If expression = "" Then Continue For
            colObj.UnboundType = UnboundColumnType.Decimal
            colObj.UnboundExpression = expression
            colObj.DisplayFormat.FormatType = FormatType.Numeric
            colObj.DisplayFormat.FormatString = "n2"
        Next
    End Sub
    ''' <summary>
    ''' The code argument may list several settings prefixes separated by "|", tried in order, with
    ''' ItemGridBase as the last fallback. For "Search|Catalog" the keys tried are
    ''' Search_VisibleColumns, Catalog_VisibleColumns and then ItemGridBase_VisibleColumns. Visible
    ''' and group columns are resolved separately, so they can come from different prefixes.
    ''' </summary>
    Public Shared Sub SetUpItemGrid(gvw As GridView, code As String)
        SetupBaseGrid(gvw)
        ' The view is editable, but every configured column gets AllowEdit = False below. Only the
        ' columns SetupKnownColumns re-enables (ItemCode's button and QtyInCart's spin) can
        ' actually be edited.
        gvw.OptionsBehavior.Editable = True
        Const prefix As String = "ItemGridBase"
        Dim gridKeyList = New List(Of String)
        gridKeyList.AddRange(code.Split({"|"}, StringSplitOptions.RemoveEmptyEntries))
        gridKeyList.Add(prefix)
        Dim visibleKey = ""
        'Cerco le colonne visibili PERCORRIBILE!
        For Each gridKey In gridKeyList
            If Root.Settings.SettingExists(gridKey & "_VisibleColumns") Then
                visibleKey = gridKey & "_VisibleColumns"
                Exit For
            End If
        Next
        ' When no prefix has a visible-columns setting, visibleKey is still "" at this point.
        For Each fld In Root.Settings.GetList(visibleKey)
            Dim col = gvw.Columns.AddField(fld)
            col.Visible = True
            col.OptionsColumn.AllowEdit = False
            If fld = "AvailableQty" Then col.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Next
        'Ora cerco il gruppo
        Dim groupKey = ""
        Dim prefixGrp = ""
        For Each gridKey In gridKeyList
            If Root.Settings.SettingExists(gridKey & "_GroupColumns") Then
                groupKey = gridKey & "_GroupColumns"
                prefixGrp = gridKey
                Exit For
            End If
        Next
        If groupKey <> "" Then
            ' In DevExpress group format "{1}" is the group value, so group rows show only the
            ' value text without the column caption.
            gvw.GroupFormat = "{1}"
            For Each fld In Root.Settings.GetList(groupKey)
                Dim col = gvw.Columns.ColumnByFieldName(fld)
                If col Is Nothing Then
                    col = gvw.Columns.AddField(fld)
                    col.Visible = False
                End If
                ' Using the current GroupCount appends each field as the next grouping level in
                ' list order: the first field is level 0, the second level 1. Fields not among the
                ' visible columns are added hidden so they can still be grouped.
                col.GroupIndex = gvw.GroupCount
                col.Visible = False
            Next
            ' Read under the same prefix that supplied the group columns.
            gvw.OptionsBehavior.AutoExpandAllGroups = Root.Settings.GetSetting($"{prefixGrp}_AutoExpandAllGroups", False)
        End If
        SetupKnownColumns(gvw, code)
        ' The ShoppingCart grid skips the price-column settings and is not registered with
        ' EventCoordinator.
        If code <> "ShoppingCart" Then
            CheckGridColsForSettings(gvw)
            EventCoordinator.RegisterGrid(gvw.GridControl)
        End If
    End Sub
    ''' <summary>
    ''' Single-prefix version without the pipe list or the ItemGridBase fallback. When
    ''' &lt;code&gt;_VisibleColumns is missing it returns right after base setup, so known-column
    ''' editors and the look settings are not applied.
    ''' </summary>
    Public Shared Sub SetUpGrid(gvw As GridView, code As String)
        SetupBaseGrid(gvw)

        Dim visibleKey = code & "_VisibleColumns"
        If Not Root.Settings.SettingExists(visibleKey) Then Exit Sub
        For Each fld In Root.Settings.GetList(visibleKey)
            Dim col = gvw.Columns.AddField(fld)
            col.Visible = True
            col.OptionsColumn.AllowEdit = False
            If fld = "AvailableQty" Then col.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Next
        Dim groupKey = code & "_GroupColumns"
        If Root.Settings.SettingExists(groupKey) Then
            gvw.GroupFormat = "{1}"
            For Each fld In Root.Settings.GetList(groupKey)
                ' Group fields are looked up among the columns just added, so each one must also
                ' appear in the visible-columns setting.
                gvw.Columns.ColumnByFieldName(fld).GroupIndex = gvw.GroupCount
                gvw.Columns.ColumnByFieldName(fld).Visible = False
            Next
        End If
        SetupKnownColumns(gvw, code)

        'Configurazione estetica
        Dim autoCol = Root.Settings.GetSetting($"{code}_ColumnAutoWidth", False)
        Dim showColumnHeader = Root.Settings.GetSetting($"{code}_ShowColumnHeader", True)
        gvw.OptionsView.ColumnAutoWidth = autoCol
        gvw.OptionsView.ShowColumnHeaders = showColumnHeader
    End Sub
    ''' <summary>
    ''' Needs the grid's data source to be a DataTable. Every Decimal column that has a grid column
    ''' is shown as "n2", so 1234.5 reads as "1,234.50" under an en-US culture.
    ''' </summary>
    Public Shared Sub SetupDynamicColumns(gvw As GridView)
        If gvw.DataSource Is Nothing Then Exit Sub
        Dim dt = CType(gvw.GridControl.DataSource, DataTable)
        For Each c As DataColumn In dt.Columns
            If c.DataType.Equals(GetType(Decimal)) Then
                Dim col = gvw.Columns.ColumnByFieldName(c.ColumnName)
                If col Is Nothing Then Continue For
                col.DisplayFormat.FormatType = FormatType.Numeric
                col.DisplayFormat.FormatString = "n2"
            End If
        Next
    End Sub
    ''' <summary>
    ''' Columns whose field name ends in ":html" lose the suffix and get an HTML rich-text viewer.
    ''' For example, "Notes:html" binds to Notes. Its minimum width comes from the keys
    ''' "&lt;grid&gt;_Notes_MinLength" and "ItemGrid_Notes_MinLength", passed in that order, with 0
    ''' as the default. After that, fixed field names get their dedicated editors.
    ''' </summary>
    Public Shared Sub SetupKnownColumns(gvw As GridView, gridCode As String)
        For Each colObj As GridColumn In gvw.Columns

            If colObj.FieldName.EndsWith(":html") Then
                colObj.FieldName = colObj.FieldName.Replace(":html", "")
                colObj.OptionsColumn.AllowEdit = False
                colObj.OptionsColumn.ReadOnly = True
                Dim ritxt As New RepositoryItemRichTextEdit
                ritxt.DocumentFormat = DevExpress.XtraRichEdit.DocumentFormat.Html
                ritxt.MaxHeight = 48
                ' Row auto height lets rows grow to show the HTML, capped by the editor's
                ' MaxHeight of 48.
                gvw.OptionsView.RowAutoHeight = True
                colObj.ColumnEdit = ritxt
                Dim keyList = {gridCode & "_" & colObj.FieldName & "_MinLength", "ItemGrid_" & colObj.FieldName & "_MinLength"}
                colObj.MinWidth = Root.Settings.GetSetting(Of Integer)(keyList, 0)
            End If

        Next
        ' AllowEdit with ReadOnly lets the in-place editor open so its AddToCart button can be
        ' clicked, while the code text itself cannot change.
        Dim col = gvw.Columns.ColumnByFieldName("ItemCode")
        If col IsNot Nothing Then
            col.OptionsColumn.AllowEdit = True
            col.OptionsColumn.ReadOnly = True
            Dim addToCartEdit = CreateItemCodeRepEdit()
            col.ColumnEdit = addToCartEdit
            col.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        End If

        col = gvw.Columns.ColumnByFieldName("HtmlDescription")
        If col IsNot Nothing Then
            col.OptionsColumn.AllowEdit = False
            col.OptionsColumn.ReadOnly = True
            Dim ritxt As New RepositoryItemRichTextEdit
            ritxt.DocumentFormat = DevExpress.XtraRichEdit.DocumentFormat.Html
            ritxt.MaxHeight = 48
            gvw.OptionsView.RowAutoHeight = True
            col.ColumnEdit = ritxt
            Dim keyList = {gridCode & "_HtmlDescription_MinLength", "ItemGrid_HtmlDescription_MinLength"}
            col.MinWidth = Root.Settings.GetSetting(Of Integer)(keyList, 0)
        End If

        col = gvw.Columns.ColumnByFieldName("ModelDescription")
        If col IsNot Nothing Then
            col.OptionsColumn.AllowEdit = False
            col.OptionsColumn.ReadOnly = True
            Dim ritxt As New RepositoryItemRichTextEdit
            ritxt.DocumentFormat = DevExpress.XtraRichEdit.DocumentFormat.Html
            ritxt.MaxHeight = 48
            gvw.OptionsView.RowAutoHeight = True
            col.ColumnEdit = ritxt
            Dim keyList = {gridCode & "_ModelDescription_MinLength", "ItemGrid_ModelDescription_MinLength"}
            col.MinWidth = Root.Settings.GetSetting(Of Integer)(keyList, 0)
        End If

        ' Integer quantities from 0 to 10000. gvw_ShownEditor sets the step per row, and
        ' gvw_CellValueChanged sends the value to the cart.
        Dim currCol = gvw.Columns.ColumnByFieldName("QtyInCart")
        If currCol IsNot Nothing Then
            currCol.OptionsColumn.AllowEdit = True
            Dim spin As New RepositoryItemSpinEdit
            spin.MinValue = 0
            spin.MaxValue = 10000
            currCol.ColumnEdit = spin
            spin.IsFloatValue = False
            currCol.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
            ' Handlers are added on every call, so a second call on the same view would make each
            ' event run the handler twice.
            AddHandler gvw.CellValueChanged, AddressOf gvw_CellValueChanged
        End If

        ' Thumbnail column with a fixed width of 86 that the user cannot resize. A positive
        ' GridThumbHeight setting sets both the view's row height and the picture editor's height.
        col = gvw.Columns.ColumnByFieldName("Image")
        If col IsNot Nothing Then
            Dim pic As New RepositoryItemPictureEdit
            With pic
                .NullText = " "
                .InitialImage = GetResImage("NoImage")
                .PictureInterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
                .SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
                .PictureAlignment = ContentAlignment.MiddleCenter
                .ShowMenu = False
                .ReadOnly = True
            End With
            col.Width = 86
            col.OptionsColumn.AllowSize = False

            Dim gridRowHeight = Root.Settings.GetSetting("GridThumbHeight", 0)
            If gridRowHeight > 0 Then
                gvw.RowHeight = gridRowHeight
                pic.CustomHeight = gridRowHeight
                pic.AutoHeight = False
            End If

            col.ColumnEdit = pic
            AddHandler gvw.RowCellClick, AddressOf gvw_RowCellClick
        End If
        ' These two handlers are attached to every view passed in, whatever columns it has.
        AddHandler gvw.DoubleClick, AddressOf gvw_DoubleClick
        AddHandler gvw.ShownEditor, AddressOf gvw_ShownEditor
    End Sub
    ''' <summary>
    ''' Applies only to spin editors. The step comes from the focused row's QtyMultiplier,
    ''' defaulting to 1, so with QtyMultiplier 6 each arrow click changes the quantity by 6.
    ''' </summary>
    Private Shared Sub gvw_ShownEditor(sender As Object, e As EventArgs)
        Dim gv = CType(sender, GridView)
        Dim ed = gv.ActiveEditor
        If ed Is Nothing Then Exit Sub
        If Not TypeOf ed Is SpinEdit Then Exit Sub
        Dim increment = GetSafeValue(gv.GetFocusedDataRow, "QtyMultiplier", 1)
        Dim se = CType(ed, SpinEdit)
        se.Properties.Increment = increment
    End Sub
    ''' <summary>
    ''' Returns defValue when the column is missing, the value is null or the conversion fails. The
    ''' conversion uses VB rounding, so a Decimal 2.5 becomes 2.
    ''' </summary>
    Private Shared Function GetSafeValue(row As DataRow, fldName As String, defValue As Integer) As Integer
        If Not row.Table.Columns.Contains(fldName) Then Return defValue
        If row.IsNull(fldName) Then Return defValue
        Try
            Return CType(row(fldName), Integer)
        Catch ex As Exception
            Return defValue
        End Try
    End Function
    ''' <summary>
    ''' Columns are checked in table order, and each column is compared with all three names
    ''' ignoring case. The first column in table order that matches any of them wins, whatever the
    ''' order of the names.
    ''' </summary>
    Private Shared Function GetPicGuidField(dt As DataTable) As String
        For Each col As DataColumn In dt.Columns
            If col.ColumnName.ToLowerInvariant = "firstphotoguid" Then Return col.ColumnName
            If col.ColumnName.ToLowerInvariant = "photoguid" Then Return col.ColumnName
            If col.ColumnName.ToLowerInvariant = "docguid" Then Return col.ColumnName
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Opens the full image only for clicks in the Image column, and only when the row has a
    ''' non-null photo GUID field. ItemCode is used as the window title when present.
    ''' </summary>
    Private Shared Sub gvw_RowCellClick(sender As Object, e As RowCellClickEventArgs)
        Dim gv = CType(sender, GridView)
        If e.Column.FieldName <> "Image" Then Exit Sub
        Dim row = gv.GetDataRow(e.RowHandle)
        If row Is Nothing Then Exit Sub

        Dim picItemFld = GetPicGuidField(row.Table)
        If picItemFld = "" OrElse row.IsNull(picItemFld) Then Exit Sub

        Dim imageGuid As Guid = row(picItemFld)
        Dim itemCode As String = ""
        If row.Table.Columns.Contains("ItemCode") Then itemCode = row("ItemCode").ToString
        ShowImage(imageGuid, itemCode)
    End Sub
    ''' <summary>
    ''' Sends the edited quantity to ShoppingCart_SetItem. A result above -1 counts as success. If
    ''' the service returns a different amount, the row takes it: entering 5 with a result of 6
    ''' shows 6. On failure or an exception the row's pending edit is cancelled.
    ''' </summary>
    Private Shared Sub gvw_CellValueChanged(sender As Object, e As CellValueChangedEventArgs)
        Dim gv = CType(sender, GridView)
        If e.Column.FieldName <> "QtyInCart" Then Exit Sub
        Dim row = gv.GetDataRow(e.RowHandle)
        Dim itemCode = row("ItemCode").ToString
        Dim qty = CType(e.Value, Integer)
        Dim newQty = -1
        Dim res = False
        Try
            newQty = Root.DataService.ShoppingCart_SetItem(itemCode, qty)
            res = newQty > -1
            If res And newQty <> qty Then
                row("QtyInCart") = newQty
            End If
        Catch ex As Exception
        End Try
        'Se non sono riuscito ad applicare la modifica, cancello le modifiche
        If Not res Then row.CancelEdit()

    End Sub
    ''' <summary>
    ''' Opens item details only when the double-click lands on a data row that is already focused,
    ''' so clicks on headers or group rows do nothing. An ItemCode column is required even when
    ''' ArtId exists. ArtId then replaces the code, and the flag tells frmItemDetail which kind of
    ''' id it received.
    ''' </summary>
    Private Shared Sub gvw_DoubleClick(sender As Object, e As EventArgs)
        Dim gv = CType(sender, GridView)
        Dim hit = gv.CalcHitInfo(gv.GridControl.PointToClient(System.Windows.Forms.Cursor.Position))
        If Not hit.InDataRow Then Exit Sub
        If hit.RowHandle <> gv.FocusedRowHandle Then Exit Sub
        Dim row = gv.GetFocusedDataRow
        If row Is Nothing Then Exit Sub
        If Not row.Table.Columns.Contains("ItemCode") Then Exit Sub
        Dim itemCode As String = row("ItemCode").ToString
        Dim itemArtId As Boolean = False
        If row.Table.Columns.Contains("ArtId") Then
            itemCode = row("ArtId").ToString
            itemArtId = True
        End If
        Dim dlg As New frmItemDetail
        dlg.ShowItem(itemCode, itemArtId)
    End Sub
    ''' <summary>
    ''' The message text is translated from its key, and args are passed on to the dialog. The
    ''' dialog is disposed as soon as ShowInfo returns.
    ''' </summary>
    Public Shared Sub ShowInfo(messageKey As String, ParamArray args() As Object)
        Dim message = Root.Translator.GetString(messageKey)
        Dim frm As New dlgInfoDialog
        frm.ShowInfo(message, args)
        frm.Dispose()
    End Sub
    ''' <summary>
    ''' Appends one button tagged "delete", so click handlers can identify it by Tag. It uses the
    ''' delete16 glyph when that image exists and the predefined Right kind otherwise.
    ''' </summary>
    Public Shared Sub AddDeleteButton(editor As ButtonEdit)
        editor.Properties.Buttons.Add(New DevExpress.XtraEditors.Controls.EditorButton)
        Dim pos = editor.Properties.Buttons.Count - 1
        editor.Properties.Buttons(pos).Tag = "delete"
        Dim deleteImage = Utility.GetResImage("delete16")
        If deleteImage Is Nothing Then
            editor.Properties.Buttons(pos).Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Right
            Exit Sub
        End If
        editor.Properties.Buttons(pos).Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph
        editor.Properties.Buttons(pos).Image = deleteImage
    End Sub
    ''' <summary>
    ''' Builds a new repository item on each call, with a single AddToCart glyph button and the text
    ''' hidden, so the cell shows only the button. ItemCell_ButtonClick is attached to each new
    ''' item.
    ''' </summary>
    Public Shared Function CreateItemCodeRepEdit() As RepositoryItemButtonEdit
        Dim editor As New RepositoryItemButtonEdit()
        editor.Buttons.Clear()
        editor.Buttons.Add(New DevExpress.XtraEditors.Controls.EditorButton)
        Dim pos = 0
        editor.Buttons(pos).Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph
        editor.Buttons(pos).Tag = "AddToCart"
        editor.Buttons(pos).Image = Utility.GetResImage("AddToCart")
        editor.TextEditStyle = TextEditStyles.HideTextEditor
        AddHandler editor.ButtonClick, AddressOf ItemCell_ButtonClick
        Return editor
    End Function
    Public Shared Sub ShowGenericData(mode As String, params() As Object)
        ShowGenericData(mode, params, False)
    End Sub
    ''' <summary>
    ''' The async flag only chooses between frmGenericTable.ShowAsync and Show. The form is always
    ''' centred on screen.
    ''' </summary>
    Public Shared Sub ShowGenericData(mode As String, params() As Object, [async] As Boolean)
        Dim frm As New frmGenericTable
        frm.StartPosition = FormStartPosition.CenterScreen
        If [async] Then
            frm.ShowAsync(mode, params)
        Else
            frm.Show(mode, params)
        End If
    End Sub
    ''' <summary>
    ''' The sender is the in-place ButtonEdit, and its parent is the GridControl. The row comes from
    ''' the focused row of the grid's first view. On confirmation the chosen quantity is written to
    ''' QtyInCart.
    ''' </summary>
    Private Shared Sub ItemCell_ButtonClick(sender As Object, e As ButtonPressedEventArgs)
        Dim row = CType(DirectCast(DirectCast(sender, ButtonEdit).Parent, GridControl).Views(0), GridView).GetFocusedDataRow
        Dim itemCode = row("ItemCode").ToString
        Dim buttonTag = e.Button.Tag.ToString
        If buttonTag = "AddToCart" AndAlso Not String.IsNullOrEmpty(itemCode) Then
            Dim frm As New dlgSetCartQty
            If frm.ShowSetQty(itemCode) Then
                Dim qty = frm.GetQty
                row("QtyInCart") = qty
            End If
            frm.Dispose()
        End If
    End Sub
    Public Shared Sub ShowError(message As String)
        MessageBox.Show(message, "error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
    End Sub
    ''' <summary>
    ''' Returns the original size when it already fits. Otherwise both sides are scaled by the
    ''' smaller ratio, keeping the aspect: 400x200 into 100x100 gives rateX 0.25 and rateY 0.5, so
    ''' rate 0.25 and 100x50.
    ''' </summary>
    Public Shared Function GetSqueezeRect(originalSize As Size, maxSize As Size) As Size
        Dim width As Integer = maxSize.Width
        Dim height As Integer = maxSize.Height
        Dim oWidth = originalSize.Width
        Dim oHeight = originalSize.Height
        If width >= oWidth AndAlso height >= oHeight Then Return New Size(oWidth, oHeight)
        Dim rateX As Single
        Dim rateY As Single
        Dim rate As Single
        rateX = CType(maxSize.Width, Single) / oWidth
        rateY = CType(maxSize.Height, Single) / oHeight
        rate = If(rateY < rateX, rateY, rateX)
        width = CType(oWidth * rate, Integer)
        height = CType(oHeight * rate, Integer)
        Return New Size(width, height)
    End Function
    ''' <summary>
    ''' Fills HtmlDescription, adding the column if missing, from a template fetched through
    ''' Root.Translator. In high-contrast mode the keys tried are &lt;formatKey&gt;_HighContrast and
    ''' ItemGridBase_HtmlDescription_HighContrast, then in any mode &lt;formatKey&gt; and
    ''' ItemGridBase_HtmlDescription. A key counts as found when TryGetString returns something
    ''' other than the key. If none is found, every row gets "".
    ''' </summary>
    Public Shared Sub FormatHtmlDescription(data As DataTable, formatKey As String)
        If data Is Nothing Then Exit Sub
        If Not data.Columns.Contains("HtmlDescription") Then
            data.Columns.Add("HtmlDescription", GetType(String))
        End If
        Dim format = ""

        Dim keynames As New List(Of String)
        If Root.HighContrastMode Then
            keynames.Add($"{formatKey}_HighContrast")
            keynames.Add("ItemGridBase_HtmlDescription_HighContrast")
        End If
        'Non ho trovato un formato, prendo il default
        keynames.Add($"{formatKey}")
        keynames.Add("ItemGridBase_HtmlDescription")
        For Each key In keynames
            If Root.Translator.TryGetString(key) <> key Then
                format = Root.Translator.GetString(key)
                Exit For
            End If
        Next

        ' Each [Column] token becomes its column index, with ":n2" for Decimal columns, but no
        ' braces are added. The template must supply them itself: "{[Price]}" becomes "{3:n2}"
        ' when Price is Decimal column 3.
        For i = 0 To data.Columns.Count - 1
            Dim colName = data.Columns(i).ColumnName
            Dim colRef = i.ToString
            If data.Columns(i).DataType.Equals(GetType(Decimal)) Then colRef = i.ToString & ":n2"
            format = format.Replace("[" & colName & "]", colRef)
        Next
        For Each row As DataRow In data.Rows
            ' The template goes through String.Format, so any literal brace in the HTML must be
            ' doubled in the template.
            row("HtmlDescription") = String.Format(format, row.ItemArray)
        Next

        ' With a null AvailabilityFlag the placeholder is removed. Otherwise it becomes the
        ' translation of AvailabilityHtml_<flag>; flag 2, for example, uses AvailabilityHtml_2.
        If data.Columns.Contains("AvailabilityFlag") AndAlso format.Contains("@availabilityPlaceholder") Then
            For Each row As DataRow In data.Rows
                Dim currDescr = row("HtmlDescription").ToString
                If row.IsNull("AvailabilityFlag") Then
                    row("HtmlDescription") = currDescr.Replace("@availabilityPlaceholder", "")
                Else
                    row("HtmlDescription") = currDescr.Replace("@availabilityPlaceholder", Root.Translator.GetString($"AvailabilityHtml_{row("AvailabilityFlag")}"))
                End If
            Next
        End If
        ' AvailableQty above 0 puts in the AvailableItemHtml text, and anything else removes the
        ' placeholder. Without an AvailableQty column the placeholder is always removed.
        If data.Columns.Contains("AvailableQty") Then
            If format.Contains("@rtAvlPlaceholder") Then
                Dim rtAvl = Root.Translator.GetString("AvailableItemHtml")
                For Each row As DataRow In data.Rows
                    Dim currDescr = row("HtmlDescription").ToString
                    If CType(row("AvailableQty"), Integer) > 0 Then
                        row("HtmlDescription") = currDescr.Replace("@rtAvlPlaceholder", rtAvl)
                    Else
                        row("HtmlDescription") = currDescr.Replace("@rtAvlPlaceholder", "")
                    End If
                Next
            End If
        Else
            For Each row As DataRow In data.Rows
                Dim currDescr = row("HtmlDescription").ToString
                row("HtmlDescription") = currDescr.Replace("@rtAvlPlaceholder", "")
            Next
        End If

        For Each row As DataRow In data.Rows
            ' This replacement runs after String.Format, so the {DirectoryPath} token survives
            ' only if the template writes it as "{{DirectoryPath}}" or it comes from a column
            ' value.
            row("HtmlDescription") = row("HtmlDescription").ToString.Replace("{DirectoryPath}", My.Application.Info.DirectoryPath)
        Next

        ' Accepting changes keeps the computed text from showing up as pending row edits.
        data.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Same pipeline, but it writes into the named column and, unlike the other overload, has no
    ''' ItemGridBase fallback keys.
    ''' </summary>
    Public Shared Sub FormatHtmlDescription(data As DataTable, fieldName As String, formatKey As String)
        If data Is Nothing Then Exit Sub
        If Not data.Columns.Contains(fieldName) Then
            data.Columns.Add(fieldName, GetType(String))
        End If
        Dim format = ""
        Dim keynames As New List(Of String)
        If Root.HighContrastMode Then
            keynames.Add($"{formatKey}_HighContrast")
        End If
        'Non ho trovato un formato, prendo il default
        keynames.Add($"{formatKey}")
        For Each key In keynames
            If Root.Translator.TryGetString(key) <> key Then
                format = Root.Translator.GetString(key)
                Exit For
            End If
        Next

        For i = 0 To data.Columns.Count - 1
            Dim colName = data.Columns(i).ColumnName
            Dim colRef = i.ToString
            If data.Columns(i).DataType.Equals(GetType(Decimal)) Then colRef = i.ToString & ":n2"
            format = format.Replace("[" & colName & "]", colRef)
        Next
        For Each row As DataRow In data.Rows
            row(fieldName) = String.Format(format, row.ItemArray)
        Next

        If data.Columns.Contains("AvailabilityFlag") AndAlso format.Contains("@availabilityPlaceholder") Then
            For Each row As DataRow In data.Rows
                Dim currDescr = row(fieldName).ToString
                If row.IsNull("AvailabilityFlag") Then
                    row(fieldName) = currDescr.Replace("@availabilityPlaceholder", "")
                Else
                    row(fieldName) = currDescr.Replace("@availabilityPlaceholder", Root.Translator.GetString($"AvailabilityHtml_{row("AvailabilityFlag")}"))
                End If
            Next
        End If
        If data.Columns.Contains("AvailableQty") Then
            If format.Contains("@rtAvlPlaceholder") Then
                Dim rtAvl = Root.Translator.GetString("AvailableItemHtml")
                For Each row As DataRow In data.Rows
                    Dim currDescr = row(fieldName).ToString
                    If CType(row("AvailableQty"), Integer) > 0 Then
                        row(fieldName) = currDescr.Replace("@rtAvlPlaceholder", rtAvl)
                    Else
                        row(fieldName) = currDescr.Replace("@rtAvlPlaceholder", "")
                    End If
                Next
            End If
        Else
            For Each row As DataRow In data.Rows
                Dim currDescr = row(fieldName).ToString
                row(fieldName) = currDescr.Replace("@rtAvlPlaceholder", "")
            Next
        End If
        For Each row As DataRow In data.Rows
            row(fieldName) = row(fieldName).ToString.Replace("{DirectoryPath}", My.Application.Info.DirectoryPath)
        Next
        data.AcceptChanges()
    End Sub
    ''' <summary>
    ''' Rows whose FirstPhotoGuid text equals the GUID's default string form get the image file's
    ''' bytes in Image. The comparison is a case-sensitive text match against the lowercase
    ''' hyphenated form. Each row is accepted at once, so the load does not leave pending edits.
    ''' </summary>
    Public Shared Sub ImageArrived(data As DataTable, imageGuid As Guid)
        For Each row As DataRow In data.Rows
            If row("FirstPhotoGuid").ToString = imageGuid.ToString Then
                Dim picPath = Root.DataService.GetImagePath(imageGuid)
                row("Image") = File.ReadAllBytes(picPath)
                row.AcceptChanges()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Opens a modeless, fixed-size window sized to the image and centred on screen. Setting Owner
    ''' keeps it above the owner form, and clicking anywhere on the window closes it.
    ''' </summary>
    Public Shared Sub ShowImage(img As Image, code As String, ownerForm As Form)
        Dim frmPicture As New XtraForm
        frmPicture.Text = code
        AddHandler frmPicture.Click, AddressOf frmPicture_Click
        frmPicture.ClientSize = New Size(img.Width, img.Height)
        frmPicture.StartPosition = FormStartPosition.CenterScreen
        frmPicture.Owner = ownerForm
        frmPicture.MinimizeBox = False
        frmPicture.MaximizeBox = False
        frmPicture.Icon = GetAppIcon()
        frmPicture.FormBorderStyle = FormBorderStyle.FixedDialog
        frmPicture.Show()
        frmPicture.SuspendLayout()
        frmPicture.BackgroundImage = img
        frmPicture.BackgroundImageLayout = ImageLayout.Center
        frmPicture.Refresh()
        frmPicture.ResumeLayout()


    End Sub
    Public Shared Sub ShowImage(img As Image, code As String)
        ShowImage(img, code, Root.MainForm)
    End Sub
    ''' <summary>
    ''' Does nothing when no file exists at the path DataService gives for the GUID. Image.FromFile
    ''' keeps that file open while the image lives.
    ''' </summary>
    Public Shared Sub ShowImage(imageGuid As Guid, code As String)
        Dim path = Root.DataService.GetImagePath(imageGuid)
        If File.Exists(path) Then
            ShowImage(Image.FromFile(path), code, Root.MainForm)
        End If
    End Sub
    Private Shared Sub frmPicture_Click(sender As Object, e As EventArgs)
        Dim frm = CType(sender, Form)
        frm.Close()
    End Sub
    ''' <summary>
    ''' The type name is "EPCLite." plus &lt;panel&gt;_PanelType, defaulting to "pnl&lt;panel&gt;",
    ''' so "Search" resolves to EPCLite.pnlSearch. An optional &lt;panel&gt;_InitParam is passed in
    ''' after creation. Any failure, including an unknown type name, returns Nothing.
    ''' </summary>
    Public Shared Function CreateMainPanel(panelName As String) As IMainPanel
        Dim panelType = "EPCLite." & Root.Settings.GetSetting(panelName & "_PanelType", "pnl" & panelName)
        Dim initParam = Root.Settings.GetSetting(panelName & "_InitParam", "")
        Try
            Dim resPanel = CType(Activator.CreateInstance(Type.GetType(panelType)), IMainPanel)
            If Not String.IsNullOrEmpty(initParam) Then resPanel.SetInitializationArgs(initParam)
            Return resPanel
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' The type name comes first from ItemDetailPanelInfo.Load. If anything in that path fails, it
    ''' tries EPCLite.pnl&lt;panel&gt; instead, and returns Nothing only when both attempts fail.
    ''' </summary>
    Public Shared Function CreateDetailPanel(panelName As String, initializationParam As String) As IItemDetailPanel
        'Nuovo sistema di configurazione, cerco il typeName in sql
        Try
            Dim detailPanelInfo As New ItemDetailPanelInfo()
            detailPanelInfo.Load(panelName)
            Dim resPanel = CType(Activator.CreateInstance(Type.GetType("EPCLite." & detailPanelInfo.PanelTypeName)), IItemDetailPanel)
            resPanel.PanelName = panelName
            Return resPanel
        Catch ex As Exception

        End Try
        'Cerco sul vecchio canale
        Try
            Dim resPanel = CType(Activator.CreateInstance(Type.GetType("EPCLite.pnl" & panelName)), IItemDetailPanel)
            resPanel.PanelName = panelName
            Return resPanel
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' With one field, that field is both value and display. With two or more, the first is a
    ''' hidden value column and the second is displayed. With three or more, headers are shown.
    ''' </summary>
    Public Shared Sub InitLookup(lc As LookUpEdit, fields As String())
        lc.Properties.Columns.Clear()
        lc.Properties.ShowHeader = False
        lc.Properties.ShowLines = False
        For Each fieldName In fields
            Dim newCol As New DevExpress.XtraEditors.Controls.LookUpColumnInfo(fieldName)
            lc.Properties.Columns.Add(newCol)
            newCol.Visible = True
        Next
        If fields.Count = 1 Then
            lc.Properties.Columns(0).Visible = True
            lc.Properties.ValueMember = fields(0)
            lc.Properties.DisplayMember = fields(0)
        End If
        If fields.Count > 1 Then
            lc.Properties.Columns(0).Visible = False
            lc.Properties.ValueMember = fields(0)
            lc.Properties.DisplayMember = fields(1)
        End If

        If fields.Count > 2 Then
            lc.Properties.ShowHeader = True
        End If
    End Sub
    ''' <summary>
    ''' Il metodo accetta una DataTable in cui
    ''' La prima colonna viene considerata contenere l'id
    ''' La seconda colonna, se esistente, contine la descrizione mi viene visualizzata
    ''' Se esiste una terza colonna verranno visualizzate le prime tre colonne.
    ''' Eventuali ulteriori colonne vengono trattate come nascoste
    ''' </summary>
    ''' <param name="lc"></param>
    ''' <param name="data"></param>
    Public Shared Sub InitLookup(lc As LookUpEdit, data As DataTable)
        ' Only the display column is added to the popup. Column 0 is always the value, and a
        ' one-column table uses column 0 for both.
        Dim valueColumn As Integer = 0
        Dim displayColumn As Integer = 1
        If data.Columns.Count = 1 Then
            displayColumn = 0
        End If
        lc.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(data.Columns(displayColumn).ColumnName))
        lc.Properties.ValueMember = data.Columns(valueColumn).ColumnName
        lc.Properties.DisplayMember = data.Columns(displayColumn).ColumnName
        lc.Properties.AutoSearchColumnIndex = displayColumn
        lc.Properties.SearchMode = DevExpress.XtraEditors.Controls.SearchMode.OnlyInPopup
        lc.Properties.ShowHeader = False
        lc.Properties.ShowLines = False
        lc.Properties.NullText = " "
        lc.Properties.DataSource = data
    End Sub
    ''' <summary>
    ''' Returns defValue when there is no edit value, no item is selected (ItemIndex -1) or the
    ''' value cannot be converted to T.
    ''' </summary>
    Public Shared Function GetLookupEditValue(Of T)(lc As LookUpEdit, defValue As T) As T
        If lc.EditValue Is Nothing Then Return defValue
        If lc.ItemIndex = -1 Then Return defValue
        Try
            Return CType(lc.EditValue, T)
        Catch ex As Exception
            Return defValue
        End Try
    End Function
    Public Shared Sub SetBarItemVisibility(itm As DevExpress.XtraBars.BarItem, visible As Boolean)
        If visible Then
            itm.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
        Else
            itm.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        End If
    End Sub
    ''' <summary>
    ''' Does nothing unless visually impaired mode is allowed. It applies HighContrastFont or
    ''' NormalFont, depending on the current mode, to the control and then recursively to all its
    ''' children. Grids, tab controls and BarManager items need their own appearance fonts set
    ''' because they do not follow the control's Font alone.
    ''' </summary>
    Public Shared Sub SetupHighContrast(ctl As Control)
        If Not Root.Settings.AllowVisuallyImpairedMode Then Exit Sub

        Dim tmpFont = NormalFont
        If Root.HighContrastMode Then tmpFont = HighContrastFont
        ' Forms keep their own font, and only their child controls are changed.
        If Not TypeOf ctl Is Form Then ctl.Font = tmpFont

        If TypeOf ctl Is GridControl Then
            Dim gridControl = CType(ctl, GridControl)
            ' Only the grid's first view is updated, and it must be a GridView.
            Dim view = CType(gridControl.Views(0), GridView)
            view.Appearance.GroupRow.Font = tmpFont
            view.Appearance.Row.Font = tmpFont
            view.Appearance.HeaderPanel.Font = tmpFont
        End If

        If TypeOf ctl Is XtraTabControl Then
            Dim tabCtl = CType(ctl, XtraTabControl)
            tabCtl.Appearance.Font = tmpFont
            tabCtl.AppearancePage.Header.Font = tmpFont
        End If

        Dim comp = TryGetComponents(ctl)

        If comp IsNot Nothing Then
            For Each obj In comp.Components
                If TypeOf obj Is BarManager Then
                    Dim barManager = CType(obj, BarManager)
                    For Each itm As BarItem In barManager.Items
                        itm.Appearance.Font = tmpFont
                    Next
                End If
            Next
        End If

        For Each subCtl As Control In ctl.Controls
            SetupHighContrast(subCtl)
        Next
    End Sub
    ''' <summary>
    ''' Reads the non-public instance field "components" by reflection. That field holds BarManager
    ''' and other components for forms and user controls. Any other control, or a missing field,
    ''' gives Nothing.
    ''' </summary>
    Private Shared Function TryGetComponents(ctl As Control) As IContainer
        If Not TypeOf ctl Is Form AndAlso Not TypeOf ctl Is UserControl Then Return Nothing
        Try
            Return CType(ctl.GetType.GetField("components", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase Or Reflection.BindingFlags.NonPublic).GetValue(ctl), IContainer)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Supplies HTML tooltips for grid cells. A companion column "&lt;field&gt;_tt" wins when it
    ''' exists. Otherwise, for rows with a non-null DetailId, the Value of each child row through
    ''' the "Detail" relation is joined with line breaks: two child rows "A" and "B" give
    ''' "A&lt;br&gt;B&lt;br&gt;". The row handle is the tooltip's object key, so the tooltip
    ''' refreshes when the pointer moves to another row.
    ''' </summary>
    Public Shared Sub ttc_GetActiveObjectInfo(sender As Object, e As ToolTipControllerGetActiveObjectInfoEventArgs)
        If TypeOf e.SelectedControl IsNot GridControl Then Exit Sub
        Dim ctl = DirectCast(e.SelectedControl, GridControl)
        If e.SelectedControl IsNot ctl Then Exit Sub
        Dim dt = CType(ctl.DataSource, DataTable)
        If dt Is Nothing Then Exit Sub
        Dim gv = CType(ctl.DefaultView, GridView)

        Dim hi As GridHitInfo = gv.CalcHitInfo(e.ControlMousePosition)
        If Not hi.InRowCell Then Exit Sub
        Dim rh = hi.RowHandle
        Dim row = gv.GetDataRow(rh)
        If row Is Nothing Then Exit Sub
        Dim info As DevExpress.Utils.ToolTipControlInfo = Nothing
        Dim text As String
        Dim colFieldName = hi.Column.FieldName
        If Not String.IsNullOrEmpty(colFieldName) Then
            Dim colTt = colFieldName & "_tt"
            If dt.Columns.Contains(colTt) Then
                text = row(colTt).ToString
                info = New ToolTipControlInfo(rh, text)
                info.AllowHtmlText = DefaultBoolean.True
                e.Info = info
                Exit Sub
            End If
        End If
        If dt.Columns.Contains("DetailId") AndAlso row.IsNull("DetailId") = False Then
            Dim detailId As Integer = CType(row("DetailId"), Integer)
            text = ""
            Dim rows As DataRow() = row.GetChildRows("Detail")
            ' Rows without child rows get no tooltip.
            If Not rows Is Nothing AndAlso rows.Count <> 0 Then
                For Each detailRow In rows
                    text += detailRow("Value").ToString
                    text += "<br>"
                Next
                info = New ToolTipControlInfo(rh, text)
                info.AllowHtmlText = DefaultBoolean.True
                e.Info = info
            End If
        End If
    End Sub
End Class
