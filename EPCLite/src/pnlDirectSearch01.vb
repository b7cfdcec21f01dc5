' Implements a two-stage search panel: the text typed in txtFilter is looked up with
' GetMatchingPatterns to fill lstFilter, and the entry picked there is looked up with
' GetMatchingItems to fill the grid. A 250 ms timer drives both stages; each tick runs FillList
' and then FillGrid. Editing the text or changing the list selection restarts the timer, so
' queries wait for a pause in input. lastPattern and lastFilter remember the last queried values,
' so repeated ticks skip the data service until something changes. Clearing either value forces a
' reload. The timer exists only after InitControls runs, so the handlers check it for Nothing.
Imports System.ComponentModel
Imports System.Text
Imports System.Timers
Imports SolroRel.Data
Imports SolroRel.Objects
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.ViewInfo


Public Class pnlDirectSearch01
    Implements IMainPanel

    ''' <summary>
    ''' The timer is created in InitTimer. Because SynchronizingObject is this control, Elapsed runs
    ''' on the UI thread, where it can touch the controls.
    ''' </summary>
    Private tmr As System.Timers.Timer

    Private _patternGotFocus As Boolean = False

    ''' <summary>
    ''' Stays True until the first tick, which then moves focus to the text box.
    ''' </summary>
    Private _firstLoad As Boolean = True
    ''' <summary>
    ''' Holds the text last sent to GetMatchingPatterns, which FillList compares against. When it is
    ''' empty, the next non-blank text is always queried.
    ''' </summary>
    Private lastPattern As String = ""
    ''' <summary>
    ''' Holds the list value last sent to GetMatchingItems. Resetting it to "" makes the next tick
    ''' reload the grid.
    ''' </summary>
    Private lastFilter As String = ""
    Private lastItemId As Integer = 0
    Private _itemCode As String = ""
    Private _isActivated As Boolean

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Stops and disposes the timer so it raises no further Elapsed events for this control.
    ''' </summary>
    Protected Overrides Sub OnHandleDestroyed(ByVal e As EventArgs)
        If Not Me.tmr Is Nothing Then
            Me.tmr.Enabled = False
            Me.tmr.Dispose()
        End If
        MyBase.OnHandleDestroyed(e)
    End Sub
    Public Sub CheckHighContrastMode() Implements IMainPanel.CheckHighContrastMode
        Utility.SetupHighContrast(Me)
    End Sub
    ''' <summary>
    ''' Only the grid cache is cleared, so the next tick re-queries the items for the current
    ''' selection and keeps the pattern list.
    ''' </summary>
    Public Sub InvalidateData() Implements IMainPanel.InvalidateData
        Me.lastFilter = ""
    End Sub
    ''' <summary>
    ''' DoEvents lets queued UI messages run, then the list is filled immediately instead of waiting
    ''' for a tick. Selecting row 0 lets the next tick's FillGrid load that row's items.
    ''' </summary>
    Public Sub DoSearch(ByVal pattern As String)
        Me.txtFilter.Text = pattern
        My.Application.DoEvents()
        Me.FillList()
        Me.lstFilter.SelectedIndex = 0
    End Sub
    Public Overloads Sub SetFocus()
        Me.txtFilter.Focus()
    End Sub
    ''' <summary>
    ''' The grid and list are set up before InitTimer starts the ticks. When the setting is off, the
    ''' checkbox is hidden and the list moves up into its place. For example, with the checkbox top
    ''' at 10 and the list top at 40, the offset is 30: the list top becomes 10 and its height grows
    ''' by 30, so its bottom edge stays put.
    ''' </summary>
    Public Sub InitControl()
        Utility.AddDeleteButton(Me.txtFilter)
        PicsController.RegisterGrid(Me.gvwMatches)
        Me.InitGrid()
        Me.InitLstFIlter()
        Me.InitTimer()
        Me.txtFilter.Focus()

        If (Not Root.Settings.GetSetting("AllowFullTcdDirectSearch", False)) Then
            Me.chkFullTcdSearch.Visible = False
            Me.chkFullTcdSearch.Checked = False

            Dim offset = Me.lstFilter.Top - Me.chkFullTcdSearch.Top
            Me.lstFilter.Top = Me.chkFullTcdSearch.Top
            Me.lstFilter.Height = Me.lstFilter.Height + offset
        End If
    End Sub
    Private Sub InitTimer()
        Me.tmr = New System.Timers.Timer()
        Me.tmr.Interval = 250
        Me.tmr.SynchronizingObject = Me
        Me.tmr.Enabled = True
        AddHandler Me.tmr.Elapsed, AddressOf Me.tmr_Tick
    End Sub

    Private Sub InitLstFIlter()

        Me.lstFilter.DisplayMember = "match"
        Me.lstFilter.ValueMember = "match"
        
    End Sub
    Private Sub InitGrid()
        Utility.SetUpItemGrid(Me.gvwMatches, "DirectSearch")

        Root.Translator.TranslateGridControl(Me.gvwMatches)

        Me.chkFullTcdSearch.Text = Root.Translator.GetString("chkFullTcdSearch.Text")
        SetGridBackground()
    End Sub

    Private Sub SetGridBackground()
        Dim img = Utility.GetResImage("HeaderLogo")
        Me.grdMatches.BackgroundImage = img
        Me.grdMatches.BackgroundImageLayout = ImageLayout.Center
    End Sub
    ''' <summary>
    ''' The timer is disabled while the data calls run, so a slow query cannot overlap the next
    ''' tick. If a call throws, the wait form is hidden and the exception is rethrown with the timer
    ''' still disabled.
    ''' </summary>
    Private Sub tmr_Tick(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        If (Me._firstLoad) Then
            Me.txtFilter.Focus()
            Me._firstLoad = False
        End If
        Me.tmr.Enabled = False
        Try
            Me.FillList()
            Me.FillGrid()
        Catch
            Utility.HideWaitForm()
            Throw
        End Try
        Me.tmr.Enabled = True
    End Sub

    ''' <summary>
    ''' Blank or whitespace-only text clears the list. Other text is sent untrimmed. After a fresh
    ''' load the selection is set to -1, so GetSelectedMatch returns "" and FillGrid clears the grid
    ''' until an entry is chosen.
    ''' </summary>
    Private Sub FillList()
        Dim pattern As String =  txtFilter.Text
        If (pattern.Trim.Length = 0) Then
            Me.lstFilter.DataSource = Nothing
            Me.lastPattern = ""
            Return
        End If
        If (pattern <> Me.lastPattern) Then
            Dim fullTcdSearch = Me.chkFullTcdSearch.Checked

            Utility.ShowWaitForm("")
            Dim dt = Root.DataService.GetMatchingPatterns(pattern, fullTcdSearch)
            Utility.HideWaitForm()

            Me.lstFilter.DataSource = dt

            Me.lastPattern = pattern

            Me.lstFilter.SelectedIndex = -1

        End If
    End Sub
    ''' <summary>
    ''' An empty selection clears the grid. lastFilter is set once the items are bound, so later
    ''' ticks with the same selection do nothing.
    ''' </summary>
    Private Sub FillGrid()
        Dim pattern As String = GetSelectedMatch()
        If (pattern <> Me.lastFilter) Then
            If (pattern = "") Then
                Me.lastFilter = ""
                Me.grdMatches.DataSource = Nothing
                Return
            End If

            Dim fullTcdSearch = Me.chkFullTcdSearch.Checked

            Utility.ShowWaitForm("")
            Dim dt = Root.DataService.GetMatchingItems(pattern, fullTcdSearch)
            Utility.FormatHtmlDescription(dt, "DirectSearch_HtmlDescription")

            Me.grdMatches.DataSource = dt

            Utility.SetupDynamicColumns(Me.gvwMatches)

            Me.lastFilter = pattern

            Utility.HideWaitForm()

            Me.gvwMatches.BestFitColumns()
            RealtimeInfoController2.ShowRealtimeInfoAsync(dt, "DirectSearch_HtmlDescription")

            PicsController.FillGridImages(Me.gvwMatches)
        End If

    End Sub
    ''' <summary>
    ''' Returns "" when nothing is selected. Otherwise it returns the "match" column, which
    ''' InitLstFIlter set as ValueMember.
    ''' </summary>
    Private Function GetSelectedMatch() As String
        Dim pattern As String
        If lstFilter.SelectedIndex = -1 Then
            pattern = ""
        ElseIf lstFilter.SelectedItem Is Nothing Then
            pattern = ""
        Else
            pattern = lstFilter.SelectedValue.ToString
        End If
        Return pattern
    End Function

    Private Sub txtFilter_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtFilter.ButtonClick
        ' Only the button tagged "delete" clears the text. The text change then restarts the timer
        ' through EditValueChanged.
        If (Not e.Button.Tag Is Nothing) AndAlso e.Button.Tag.ToString = "delete" Then
            txtFilter.Text = String.Empty
            Me.lstFilter.Items.Clear()
        End If
    End Sub

    Private Sub txtFilter_EditValueChanged(sender As Object, e As EventArgs) Handles txtFilter.EditValueChanged
        If (Not Me.tmr Is Nothing) Then
            ' Stop followed by Start resets the countdown, so each keystroke delays the query by
            ' another 250 ms.
            Me.tmr.Stop()
            Me.tmr.Start()
        End If
    End Sub

    Private Sub lstFilter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstFilter.SelectedIndexChanged
        If (Not Me.tmr Is Nothing) Then
            Me.tmr.Stop()
            Me.tmr.Start()
        End If
    End Sub

    Private Sub txtFilter_KeyDown(sender As Object, e As KeyEventArgs) Handles txtFilter.KeyDown
        ' Enter fills the list at once and moves focus to its first row, or shows an error when no
        ' rows matched. The Down arrow just moves into the list.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            Me.FillList()
            If lstFilter.ItemCount = 0 Then
                Utility.ShowError(Root.Translator.GetString("Message.NoMatchesFound"))
            Else
                Me.lstFilter.SelectedIndex = 0
                Me.lstFilter.Focus()
            End If
            Return
        End If
        If e.KeyCode = Keys.Down Then
            e.Handled = True
            Me.lstFilter.SelectedIndex = 0
            Me.lstFilter.Focus()
        End If
    End Sub

    Public ReadOnly Property Control As System.Windows.Forms.UserControl Implements IMainPanel.Control
        Get
            Return Me
        End Get
    End Property
    Public Sub InitControls() Implements IMainPanel.InitControls
        Me.InitControl()
        Me._isActivated = True
    End Sub
    Public Property IsActivated As Boolean Implements IMainPanel.IsActivated
        Get
            Return Me._isActivated
        End Get
        Set(value As Boolean)
            Me._isActivated = value
        End Set
    End Property
    ''' <summary>
    ''' Restarts the ticks that OnPanelLostFocus stopped and returns focus to the text box.
    ''' </summary>
    Public Sub OnPanelGotFocus() Implements IMainPanel.OnPanelGotFocus
        If Not Me.tmr Is Nothing Then
            If Not Me.tmr.Enabled Then
                Me.tmr.Start()
            End If
            If Not Me.txtFilter.Focused Then
                Me.txtFilter.Focus()
            End If
        End If
    End Sub
    Public Sub OnPanelLostFocus() Implements IMainPanel.OnPanelLostFocus
        If (Not Me.tmr Is Nothing AndAlso Me.tmr.Enabled) Then
            Me.tmr.Stop()
        End If
    End Sub
    Public Sub ExecuteCommand(commandName As String, arg As String) Implements IMainPanel.ExecuteCommand
        ' Only "GoToRefNo" is handled; any other command name is ignored.
        If commandName = "GoToRefNo" Then
            Me.DoSearch(arg)
        End If
    End Sub
    Public Sub SetInitializationArgs(args As String) Implements IMainPanel.SetInitializationArgs

    End Sub

    ''' <summary>
    ''' Clearing both caches makes the next tick re-run both queries with the new checkbox value.
    ''' </summary>
    Private Sub chkFullTcdSearch_CheckedChanged(sender As Object, e As EventArgs) Handles chkFullTcdSearch.CheckedChanged
        Me.lastPattern = String.Empty
        Me.lastFilter = String.Empty
    End Sub
End Class
