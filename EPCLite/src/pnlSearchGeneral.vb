' Builds one lookup per argument key listed in the GeneralSearch.ActiveArgs setting, keeps their
' option lists in step with the current selection, and shows matching items in a grid.
' InitControls runs InitFilters, Translate, InitGrid and InitTimer in that order. From then on a
' 250 ms timer calls FillLookups, which sends all ten argument values from GetArgs to the data
' service and rebinds every lookup only when the combined argument string differs from lastArgs.
' FillGrid uses the same arguments but its own cache, lastGridArgs, and runs from the Search
' button or automatically after a lookup refresh. The lookups dictionary is the state shared by
' these methods: it links each argument key to its editor.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraLayout
Imports System.Drawing
Imports System.Timers


''' <summary>
''' Control that allows searches by various arguments
''' </summary>
''' <remarks></remarks>
Public Class pnlSearchGeneral
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements IMainPanel


    ''' <summary>
    ''' Created by InitTimer, paused while the panel lacks focus, and disposed when the handle is
    ''' destroyed. It stays Nothing until InitControls has run, which is why the focus handlers
    ''' check for Nothing.
    ''' </summary>
    Private tmr As System.Timers.Timer    'Timer used to check for populating lookups


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' Keyed by the raw argument names from settings. GetArgs and FillLookups only ever look up
    ''' "01" to "10", so an entry under any other key gets no data and adds nothing to the search.
    ''' </summary>
    Private lookups As New Dictionary(Of String, LookUpEdit)



    Private FirstLoaded As Boolean = True

    ''' <summary>
    ''' Forces refresh
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InvalidateData() Implements IMainPanel.InvalidateData
        ' Clearing the grid cache makes the next FillGrid call fetch again even if the selection
        ' is unchanged. It does not start a fetch by itself.
        lastGridArgs = ""
    End Sub

    ''' <summary>
    ''' Checks current highcontrast mode and adjusts font sizes if necessary
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CheckHighContrastMode() Implements IMainPanel.CheckHighContrastMode
        Utility.SetupHighContrast(Me)
        Dim ControlFont As Font = Utility.NormalFont
        If Root.HighContrastMode Then
            ControlFont = Utility.HighContrastFont
        End If

        ' Only the direct items of LayoutControlGroup1 are visited, which is where InitFilters
        ' adds the argument items.
        For Each item As LayoutItem In LayoutControlGroup1.Items
            If TypeOf item Is LayoutControlItem Then
                '=== fix any stretched combos
                item.AppearanceItemCaption.Font = ControlFont
            End If
        Next

        For Each lookup As LookUpEdit In lookups.Values
            lookup.Properties.AppearanceDropDown.Font = ControlFont
        Next
    End Sub


    ''' <summary>
    ''' Initializes the controls
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InitControlsInternal()
        ' Translate walks the items InitFilters has just created, so it must come after it.
        ' InitTimer comes last so that polling starts only once the lookups exist.
        InitFilters()
        Translate()
        InitGrid()
        InitTimer()

        '=== manage associated pics
        PicsController.RegisterGrid(Me.gvwMatches)
    End Sub

    ''' <summary>
    ''' Initializes the filter article
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitFilters()
        '=== clear any existing layoutcontrolitems
        LayoutControl1.Clear(True, True)

        '=== get active args
        Dim args() As String = Root.Settings.GetList("GeneralSearch.ActiveArgs")

        '=== adding layout control items and comboboxes
        For Each arg As String In args
            ' The item name "itmArg" plus the argument key is the prefix that Translate matches
            ' later, and it forms the translation key.
            Dim itm As DevExpress.XtraLayout.LayoutControlItem = LayoutControlGroup1.AddItem
            itm.Name = "itmArg" + arg
            itm.Text = Root.Translator.GetString(String.Format("GeneralSearch.{0}.Text", itm.Name))
            itm.AppearanceItemCaption.Font = New Font(itm.AppearanceItemCaption.Font, FontStyle.Bold)
            itm.TextLocation = Locations.Top

            Dim modCombo As LookUpEdit = New LookUpEdit
            modCombo.Name = "lcArg" + arg
            InitLookup(modCombo)

            itm.Control = modCombo
            ' Assigning through Item replaces any earlier entry. If an argument is listed twice,
            ' it gets two layout items but only the last editor is read and filled.
            lookups.Item(arg) = modCombo
        Next

        LayoutControl1.AddItem(New DevExpress.XtraLayout.EmptySpaceItem())
        LayoutControl1.OptionsView.AllowHotTrack = True
    End Sub

    ''' <summary>
    ''' Translates UI to UI language
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Translate()
        '=== translate lcs
        Root.Translator.TranslateGridControl(Me.gvwMatches)

        '=== layoutitems
        For Each lcArticle As BaseLayoutItem In Me.LayoutControlGroup1.Items
            ' Each item has its own Try, so a missing translation or a font failure on one caption
            ' leaves the others translated.
            If lcArticle.Name.StartsWith("itmArg") Then
                Try
                    lcArticle.Text = Root.Translator.GetString(String.Format("GeneralSearch.{0}.Text", lcArticle.Name))
                    lcArticle.AppearanceItemCaption.Font = New Font(lcArticle.AppearanceItemCaption.Font, FontStyle.Bold)
                    lcArticle.TextLocation = Locations.Top

                Catch ex As Exception

                End Try
            End If
        Next

        btnSearch.Text = Root.Translator.GetString("btnSearch.Text")
        btnClearFilters.Text = Root.Translator.GetString("btnClearFilters.Text")

        '=== needed to enable the "Top" label location of the combobox
        LayoutControl1.OptionsView.AllowHotTrack = True
    End Sub

    ''' <summary>
    ''' Release resources when Destroyed
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnHandleDestroyed(e As EventArgs)
        ' The timer is switched off before it is disposed, so no further Elapsed ticks reach a
        ' control whose handle is gone.
        If tmr IsNot Nothing Then
            tmr.Enabled = False
            tmr.Dispose()
        End If

        MyBase.OnHandleDestroyed(e)
    End Sub


    ''' <summary>
    ''' Initializes the timer
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitTimer()
        ' SynchronizingObject is set to Me, which makes Elapsed run on the UI thread. This is
        ' required because FillLookups reads and rebinds controls.
        tmr = New System.Timers.Timer
        tmr.SynchronizingObject = Me
        tmr.Interval = 250
        AddHandler tmr.Elapsed, AddressOf tmr_Elapsed
        tmr.Enabled = True
    End Sub

    ''' <summary>
    ''' Resets the lookups into the default values and the client resets all filters
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResetLookups()
        '=== reset filters
        For Each itm As Object In LayoutControl1.Items
            If TypeOf itm Is DevExpress.XtraLayout.LayoutControlItem Then
                Dim lcItem As DevExpress.XtraLayout.LayoutControlItem = TryCast(itm, DevExpress.XtraLayout.LayoutControlItem)
                If TypeOf lcItem.Control Is LookUpEdit Then
                    Dim modCombo As LookUpEdit = TryCast(lcItem.Control, LookUpEdit)
                    ' Row 0 of each list is taken as the default entry, the same one the delete
                    ' button and the grey styling use. A lookup not loaded yet is left as it is.
                    Dim data As DataTable = CType(modCombo.Properties.DataSource, DataTable)
                    If data IsNot Nothing AndAlso data.Rows.Count > 0 Then modCombo.EditValue = data.Rows(0).Item(0)
                End If
            End If
        Next

        '=== reset all vars
        lastArgs = ""
        ' Clearing both caches discards the record of the last fetched selections. After that, the
        ' comparisons in FillLookups and FillGrid no longer match the state from before the reset.
        lastGridArgs = ""
    End Sub

    ''' <summary>
    ''' Checks whether any popupcombo is open (even as child)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function OpenPopupExists() As Boolean
        ' This scans the layout items rather than the lookups dictionary, so it covers every
        ' LookUpEdit placed in the layout.
        For Each itm As Object In LayoutControl1.Items
            If TypeOf itm Is DevExpress.XtraLayout.LayoutControlItem Then
                Dim lcItem As DevExpress.XtraLayout.LayoutControlItem = TryCast(itm, DevExpress.XtraLayout.LayoutControlItem)
                If TypeOf lcItem.Control Is LookUpEdit Then
                    Dim modCombo As LookUpEdit = TryCast(lcItem.Control, LookUpEdit)
                    If modCombo.IsPopupOpen Then Return True
                End If
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Initializes a lookup
    ''' </summary>
    ''' <param name="lc"></param>
    ''' <remarks></remarks>
    Private Sub InitLookup(ByVal lc As LookUpEdit)
        '=== init modern looks
        lc.BorderStyle = BorderStyles.NoBorder
        lc.Cursor = Cursors.Hand
        lc.Properties.NullText = "(χωρίς τιμή)"
        lc.Properties.SearchMode = SearchMode.AutoFilter
        lc.Properties.TextEditStyle = TextEditStyles.HideTextEditor

        ' The service tables must have "Value" and "Text" columns. Value is hidden and bound as
        ' the edit value, and Text is what the user sees. Elsewhere, row(0)(0) is read as a value,
        ' which assumes Value is the first column.
        lc.Properties.Columns.Add(New LookUpColumnInfo("Value"))
        lc.Properties.Columns.Add(New LookUpColumnInfo("Text"))
        lc.Properties.Columns(0).Visible = False
        lc.Properties.Columns(1).Visible = True
        lc.Properties.ShowHeader = False
        lc.Properties.ValueMember = "Value"
        lc.Properties.DisplayMember = "Text"
        lc.Properties.PopupSizeable = True
        lc.Properties.HighlightedItemStyle = HighlightStyle.Skinned
        lc.BackColor = Color.Transparent

        '=== add a delete button
        Utility.AddDeleteButton(lc) '<--- assign Button_Click event

        '=== set the buttonclick event
        AddHandler lc.ButtonClick, AddressOf LookUp_ButtonClick
        ' This handler only restyles the editor. Reloading the lists depends on the timer noticing
        ' the changed arguments.
        AddHandler lc.EditValueChanged, AddressOf LookUp_EditValueChanged

        lc.Properties.AllowFocused = False
    End Sub

    ''' <summary>
    ''' Initializes the grid
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitGrid()
        Utility.SetUpItemGrid(gvwMatches, "GeneralSearch")
        Root.Translator.TranslateGridControl(gvwMatches)
    End Sub


    ''' <summary>
    ''' Fills lookups
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FillLookups()
        ' The refresh is skipped while any dropdown is open, so its list is not replaced while the
        ' user is choosing from it. The next tick tries again.
        If OpenPopupExists() Then Exit Sub

        Dim Args As GeneralSearchArgs = GetArgs()
        ' This change check stops a 250 ms tick from calling the service again when nothing has
        ' been picked since the last load.
        If Args.ToString = lastArgs Then Exit Sub

        '=== disable controls until refresh
        tmr.Enabled = False
        ' The timer has already been stopped, so a tick cannot re-enter during the blocking
        ' service call and wait form.
        btnSearch.Enabled = False
        btnClearFilters.Enabled = False

        '=== get datatable of available values
        Utility.ShowWaitForm("Downloading args...")


        Dim ds As DataSet
        Try
            ' On failure lastArgs is left unchanged and the timer restarts. The next tick
            ' therefore retries the same selection.
            ds = Root.DataService.GetGeneralSearchArgs(Args)
        Catch ex As Exception
            Utility.HideWaitForm()

            Utility.ShowError(ex.Message)
            tmr.Enabled = True
            Exit Sub
        End Try

        lastArgs = Args.ToString

        Utility.HideWaitForm()

        '=== set data
        For i As Integer = 0 To ds.Tables.Count - 1
            ' The position of a table becomes a two-digit key: table 0 feeds "01" and table 9
            ' feeds "10". A table with no matching lookup is ignored.
            Dim Key As String = String.Format("{0:00}", i + 1)
            If lookups.ContainsKey(Key) Then

                Dim lc As LookUpEdit = lookups(Key)
                SetLcDatasource(lc, ds.Tables(i), "")

            End If
        Next

        btnSearch.Enabled = True
        btnClearFilters.Enabled = True

        '=== check if autogrid should be done
        Dim AutoFillMinSteps As Integer = Root.Settings.GetSetting("GeneralSearch.AutoFillGridMinSteps", 0)
        If AutoFillMinSteps > 0 Then
            If Args.ArgCount >= AutoFillMinSteps Then FillGrid()
        End If

        ' The timer is started again only after every lookup has been rebound and any auto-fill
        ' has finished.
        tmr.Enabled = True
    End Sub

    ''' <summary>
    ''' Sets datasource for a filter
    ''' </summary>
    ''' <param name="lc"></param>
    ''' <param name="data"></param>
    ''' <remarks></remarks>
    Private Sub SetLcDatasource(ByVal lc As LookUpEdit, ByVal data As DataTable, ByVal defaultValue As Object)
        ' A value kept from an earlier list stays as it is. If it is not in the new rows,
        ' ItemIndex becomes -1 and GetLookupValue reports it as no value.
        lc.Properties.DataSource = data
        If lc.EditValue Is Nothing Then
            If data.Rows.Count > 0 Then
                lc.EditValue = data.Rows(0)(0)
            Else
                lc.EditValue = defaultValue
            End If
        End If

        Dim EnableFilter As Boolean = True
        '=== "*" outcosting
        If data.Rows.Count = 1 Then
            ' When the only row available equals defaultValue, the filter offers no real choice,
            ' so it is set to that value and disabled. defaultValue must not be Nothing when
            ' exactly one row comes back.
            If data.Rows(0)(0).ToString = defaultValue.ToString Then
                lc.EditValue = defaultValue
                EnableFilter = False
            End If
        End If


        ' The dropdown height is kept between 4 and 16 rows: 20 rows show 16, 2 rows show 4, and 9
        ' rows show 9.
        If data.Rows.Count > 16 Then
            lc.Properties.DropDownRows = 16
        ElseIf data.Rows.Count < 4 Then
            lc.Properties.DropDownRows = 4
        Else
            lc.Properties.DropDownRows = data.Rows.Count
        End If
        lc.Enabled = EnableFilter
    End Sub

    ''' <summary>
    ''' Holds the argument string of the last successful grid load. FillGrid compares against it to
    ''' skip repeat fetches.
    ''' </summary>
    Private lastGridArgs As String = ""


    ''' <summary>
    ''' Populates grid
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FillGrid()
        Dim Args As GeneralSearchArgs = GetArgs()
        ' An empty selection clears the grid without calling the service. The cache is not
        ' updated, so re-selecting the previous arguments fetches again.
        If Args.ToString = lastGridArgs Then Exit Sub
        If Args.IsEmpty Then
            Me.grdMatches.DataSource = Nothing
            Exit Sub
        End If

        '=== get datatable of available values
        Utility.ShowWaitForm("")

        Dim dt As DataTable
        Try
            dt = Root.DataService.GetGeneralSearchItems(Args)

        Catch ex As Exception
            Utility.HideWaitForm()

            Utility.ShowError(ex.Message)
            ' The cache is left as it was, so a later Search with the same arguments retries the
            ' fetch.
            Me.grdMatches.DataSource = Nothing
            Exit Sub
        End Try

        ' The description column is formatted before the table is bound, so the grid shows the
        ' formatted values from the first paint.
        Utility.FormatHtmlDescription(dt, "GeneralSearch_HtmlDescription")

        Me.grdMatches.DataSource = dt
        Utility.SetupDynamicColumns(gvwMatches)

        ' The cache is set only after binding succeeds, so an error never marks a selection as
        ' loaded.
        lastGridArgs = Args.ToString
        Utility.HideWaitForm()

        '=== set best fit
        gvwMatches.BestFitColumns()

        '== fill innerhtml
        RealtimeInfoController2.ShowRealtimeInfoAsync(dt, "GeneralSearch_HtmlDescription")

        '=== fill pics
        PicsController.FillGridImages(gvwMatches)
    End Sub

    ''' <summary>
    ''' All ten slots are always filled. Keys with no configured lookup come back as "" from
    ''' GetLookupValue.
    ''' </summary>
    Private Function GetArgs() As GeneralSearchArgs
        Dim Args As New GeneralSearchArgs
        Args.Arg01 = GetLookupValue("01")
        Args.Arg02 = GetLookupValue("02")
        Args.Arg03 = GetLookupValue("03")
        Args.Arg04 = GetLookupValue("04")
        Args.Arg05 = GetLookupValue("05")
        Args.Arg06 = GetLookupValue("06")
        Args.Arg07 = GetLookupValue("07")
        Args.Arg08 = GetLookupValue("08")
        Args.Arg09 = GetLookupValue("09")
        Args.Arg10 = GetLookupValue("10")

        Return Args
    End Function

    ''' <summary>
    ''' Returns "" when the key has no lookup, no list is bound, nothing is selected, or the value
    ''' is not in the current list (ItemIndex -1). Otherwise it returns the Value column as text.
    ''' </summary>
    Private Function GetLookupValue(ByVal lcKey As String) As String
        If Not lookups.ContainsKey(lcKey) Then
            Return ""
        End If

        Dim lc As LookUpEdit = lookups(lcKey)
        If lc.Properties.DataSource Is Nothing Then
            Return ""
        End If
        If lc.EditValue Is Nothing Then
            Return ""
        End If
        If lc.ItemIndex = -1 Then
            Return ""
        End If

        Return lc.EditValue.ToString
    End Function

    ''' <summary>
    ''' Holds the argument string of the last successful lookup refresh, which FillLookups compares
    ''' against.
    ''' </summary>
    Private lastArgs As String = ""


    Private Sub LookUp_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)
        ' The delete button is recognised by its "delete" tag. Clearing a filter means moving back
        ' to row 0, the default entry.
        If e.Button.Tag IsNot Nothing AndAlso e.Button.Tag.ToString = "delete" Then
            CType(sender, LookUpEdit).ItemIndex = 0
        End If
    End Sub

    Private Sub tmr_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs)
        ' Thanks to SynchronizingObject this runs on the UI thread, the same as any other control
        ' event.
        FillLookups()
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' Clearing the cache first makes Search always refetch, even when the selection matches
        ' the last grid load.
        lastGridArgs = ""
        FillGrid()
    End Sub

    Private Sub btnClearFilters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearFilters.Click
        ' Resets the lookups to row 0 and empties the grid. The lists reload on a later timer
        ' tick.
        ResetLookups()
        Me.grdMatches.DataSource = Nothing
    End Sub

    Public ReadOnly Property Control As System.Windows.Forms.UserControl Implements IMainPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub InitControls() Implements IMainPanel.InitControls
        InitControlsInternal()
        ' The panel is flagged active only after initialisation has finished.
        _isActivated = True
    End Sub


    Private _isActivated As Boolean
    Public Property IsActivated As Boolean Implements IMainPanel.IsActivated
        Get
            Return _isActivated
        End Get
        Set(value As Boolean)
            _isActivated = value
        End Set
    End Property

    Public Sub OnPanelGotFocus() Implements IMainPanel.OnPanelGotFocus
        ' Polling runs only while the panel has focus, so lookups are not refreshed in the
        ' background. Before InitControls, tmr is Nothing and nothing happens.
        If tmr IsNot Nothing AndAlso Not tmr.Enabled Then tmr.Start()
    End Sub

    Public Sub OnPanelLostFocus() Implements IMainPanel.OnPanelLostFocus
        If tmr IsNot Nothing AndAlso tmr.Enabled Then tmr.Stop()
    End Sub

    Public Sub ExecuteCommand(ByVal commandName As String, ByVal arg As String) Implements IMainPanel.ExecuteCommand

    End Sub

    Public Sub SetInitializationArgs(args As String) Implements IMainPanel.SetInitializationArgs

    End Sub

    ''' <summary>
    ''' Captured from the first lookup that raises EditValueChanged and shared by all lookups as the
    ''' base font.
    ''' </summary>
    Dim initialComboFont As Font = Nothing


    Private Sub LookUp_EditValueChanged(sender As Object, e As EventArgs)
        Dim lc As LookUpEdit = CType(sender, LookUpEdit)
        If initialComboFont Is Nothing Then initialComboFont = lc.Properties.Appearance.Font
        If lc.EditValue Is Nothing Then Exit Sub
        ' Disabled lookups, such as a single-value filter from SetLcDatasource, keep whatever
        ' styling they had.
        If Not lc.Enabled Then Exit Sub
        Dim defaultSkin As DevExpress.Skins.Skin = DevExpress.Skins.CommonSkins.GetSkin(Root.MainForm.DefaultLookAndFeel1.LookAndFeel)
        Dim disabledColor As Color = defaultSkin.Colors("DisabledText")
        Dim baseForeColor As Color = defaultSkin.Colors("ControlText")
        ' Row 0 is the default entry and is shown grey at the base size. Any other selection uses
        ' the skin's control text colour at 4 points larger, so an 8.25 pt base becomes 12.25 pt.
        If lc.ItemIndex = 0 Then
            lc.Properties.Appearance.ForeColor = disabledColor
            lc.Properties.Appearance.Font = initialComboFont
        Else
            lc.Properties.Appearance.ForeColor = baseForeColor
            lc.Properties.Appearance.Font = New Font(initialComboFont.FontFamily, initialComboFont.Size + 4)
        End If
    End Sub


End Class
