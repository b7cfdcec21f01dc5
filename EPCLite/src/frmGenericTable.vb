' Displays a table that Root.DataService.GetData returns for a mode name and parameters, either on
' the UI thread (Show) or through a BackgroundWorker (ShowAsync). Both paths call SetupForm, which
' sets the translated caption and title, shows the progress panel and configures the grid. Only
' the asynchronous path also applies known and dynamic column setup and grid translation after
' binding. Binding a table that has an IsBanned column hooks a row style that greys banned rows
' and strikes them through. The cached strikeout font is released when the handle is destroyed.
Imports System.ComponentModel
Imports DevExpress.Data.Filtering
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports Newtonsoft.Json

Public Class frmGenericTable


    Public Sub New()
        InitializeComponent()
    End Sub

    Private _param As String
    Private _params() As Object
    Private _mode As String
    Private _strikeFont As Font

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        Icon = Utility.GetAppIcon()
        PlaceProgressPanel()

    End Sub

    ''' <summary>
    ''' The font is created lazily in gvw_BannedRowStyle and shared by all banned rows, so it is
    ''' disposed once here.
    ''' </summary>
    Protected Overrides Sub OnHandleDestroyed(e As EventArgs)
        MyBase.OnHandleDestroyed(e)
        If _strikeFont IsNot Nothing Then
            _strikeFont.Dispose()
            _strikeFont = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The form is shown before loading so the progress panel can appear; _mode and _params must be
    ''' set before ShowData because SetupForm reads them.
    ''' </summary>
    Public Overloads Sub Show(mode As String, params() As Object)
        MyBase.Show()
        _mode = mode
        _params = params
        ShowData()
    End Sub

    Public Overloads Sub ShowAsync(mode As String, params() As Object)
        MyBase.Show()
        _mode = mode
        _params = params
        ShowDataAsync()
    End Sub

    Private Sub SetupForm()
        Me.lblCaption.Text = Root.Translator.GetString("GenericData." & _mode & ".FormCaption", _params)

        Me.Text = Root.Translator.GetString("GenericData." & _mode & ".FormTitle", _params)

        ProgressPanel1.Visible = True
        ' DoEvents lets the progress panel paint before the grid setup and any synchronous fetch
        ' block the UI thread.
        My.Application.DoEvents()

        ' A failing grid setup is ignored, and the grid keeps its default layout.
        Try
            Utility.SetUpGrid(gvw, _mode)
        Catch ex As Exception
        End Try

        gvw.OptionsSelection.MultiSelect = True
        gvw.OptionsSelection.MultiSelectMode = GridMultiSelectMode.CellSelect
        gvw.OptionsView.ColumnAutoWidth = False
        gvw.OptionsView.ShowAutoFilterRow = True
    End Sub

    Private Sub ShowDataAsync()
        SetupForm()

        ' in worker thread -  get the data and set them in the grid in UI thread
        Dim wrk As New BackgroundWorker() With {.WorkerSupportsCancellation = True}
        AddHandler wrk.DoWork, AddressOf wrk_GetData
        AddHandler wrk.RunWorkerCompleted, AddressOf wrk_GetDataCompleted
        wrk.RunWorkerAsync(New WorkerArg(_mode, _params))
    End Sub

    ''' <summary>
    ''' Carries the mode and parameters to the worker as captured at start.
    ''' </summary>
    Private Class WorkerArg
        Public Sub New()

        End Sub

        Public Sub New(methdod As String, args() As Object)
            Me.method = methdod
            Me.args = args
        End Sub

        Public method As String
        Public args() As Object = {}
    End Class

    ''' <summary>
    ''' Runs on the worker thread and must not touch controls; an exception thrown by GetData
    ''' arrives in e.Error of the completed handler.
    ''' </summary>
    Private Sub wrk_GetData(sender As Object, e As DoWorkEventArgs)
        Dim arg As WorkerArg = DirectCast(e.Argument, WorkerArg)
        Dim ds = Root.DataService.GetData(arg.method, arg.args)
        e.Result = ds
    End Sub

    ''' <summary>
    ''' Raised on the thread that started the worker, here the UI thread, so the grid can be updated
    ''' directly; on every path the panel is hidden and the worker released.
    ''' </summary>
    Private Sub wrk_GetDataCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        Dim wrk = DirectCast(sender, BackgroundWorker)
        RemoveHandler wrk.DoWork, AddressOf wrk_GetData
        RemoveHandler wrk.RunWorkerCompleted, AddressOf wrk_GetDataCompleted

        If e.Error IsNot Nothing Then
            Utility.ShowError(e.Error.Message)
            grd.DataSource = Nothing
            ProgressPanel1.Visible = False
            wrk.Dispose()
            Return
        End If

        Dim ds = CType(e.Result, DataSet)
        ' A Nothing result leaves the grid as it was, but the panel is still hidden.
        If ds IsNot Nothing Then
            grd.DataSource = ds.Tables(0)
            Utility.SetupKnownColumns(gvw, _mode)
            Utility.SetupDynamicColumns(gvw)
            Root.Translator.TranslateGridControl(gvw)
            gvw.BestFitColumns()
        End If
        ProgressPanel1.Visible = False
        wrk.Dispose()
    End Sub

    Private Sub ShowData()
        SetupForm()

        Dim ds As DataSet = Nothing
        Try
            ' The Finally block hides the panel on both success and failure; the Return in Catch
            ' skips binding.
            ds = Root.DataService.GetData(_mode, _params)
        Catch ex As Exception
            Utility.ShowError(ex.Message)
            grd.DataSource = Nothing
            Return
        Finally
            ProgressPanel1.Visible = False
        End Try

        ' Only the first table is bound, and no column setup or translation is applied on this
        ' path.
        grd.DataSource = ds.Tables(0)
        gvw.BestFitColumns()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub PlaceProgressPanel()
        ' Integer division centres the panel; for example, a 400-pixel client width and a
        ' 100-pixel panel give Left = 150.
        ProgressPanel1.Left = (Me.ClientRectangle.Width - ProgressPanel1.Width) \ 2
        ProgressPanel1.Top = (Me.ClientRectangle.Height - ProgressPanel1.Height) \ 2
    End Sub

    Private Sub frmGenericTable_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        PlaceProgressPanel()
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        If gvw.DataSource IsNot Nothing Then
            gvw.ShowRibbonPrintPreview()
        End If

    End Sub

    Private Sub gvw_RowCellClick(sender As Object, e As RowCellClickEventArgs) Handles gvw.RowCellClick
        ' Two clicks means a double-click; the GUID is always read from ZgUserGuid, so that column
        ' must exist even when OsUserName was clicked.
        If e.Clicks = 2 Then
            If e.Column.FieldName = "ZgUserGuid" OrElse e.Column.FieldName = "OsUserName" Then
                Dim g = CType(gvw.GetDataRow(e.RowHandle).Item("ZgUserGuid"), Guid)
                Dim dlg As New frmUserInfo
                dlg.ShowUser(g)
            End If
        End If
    End Sub

    Private Sub gvw_BannedRowStyle(sender As Object, e As RowStyleEventArgs)
        Dim i As DataRow = gvw.GetDataRow(e.RowHandle)
        If i IsNot Nothing AndAlso CType(i("IsBanned"), Boolean) Then
            e.Appearance.ForeColor = Color.DarkGray
            If _strikeFont Is Nothing Then
                ' Built from the first banned row's font and then reused, so every banned row gets
                ' that same strikeout font.
                _strikeFont = New Font(e.Appearance.Font, FontStyle.Strikeout)
            End If
            e.Appearance.Font = _strikeFont
        End If
    End Sub

    Private Sub grd_DataSourceChanged(sender As Object, e As EventArgs) Handles grd.DataSourceChanged
        If grd.DataSource IsNot Nothing Then
            ' Assumes the data source is a DataTable; setting it to Nothing leaves the row style
            ' hook as it was.
            If CType(grd.DataSource, DataTable).Columns.Contains("IsBanned") Then
                AddHandler gvw.RowStyle, AddressOf gvw_BannedRowStyle
            Else
                RemoveHandler gvw.RowStyle, AddressOf gvw_BannedRowStyle
            End If
        End If
    End Sub
End Class
