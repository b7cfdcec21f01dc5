Imports System.ComponentModel
Imports System.Net

''' <summary>
''' Downloads the new version to the temp folder with progress. It runs before settings and
''' translations exist, so its texts are fixed.
''' </summary>
Public Class frmNewVersion

    Private WithEvents client As New WebClient
    Private _url As String = ""
    Private _fileLocation As String = ""
    Private _result As Boolean = False

    ''' <summary>
    ''' Blocks until the download ends, fails or is cancelled.
    ''' </summary>
    Public Sub ShowDownloadNewVersion(url As String)
        _url = url
        ' The name is the last segment of the URL path. A URL ending in "/" gives an empty name,
        ' so the fixed fallback name is used instead.
        Dim fileName = IO.Path.GetFileName(New Uri(url).LocalPath)
        If fileName = "" Then fileName = "setup.exe"
        _fileLocation = IO.Path.Combine(IO.Path.GetTempPath(), fileName)
        lblInfo.Text = String.Format("Downloading the new version from {0}", url)
        ShowDialog()
    End Sub

    Public ReadOnly Property GetResult As Boolean
        Get
            Return _result
        End Get
    End Property

    Public ReadOnly Property GetFileLocation As String
        Get
            Return _fileLocation
        End Get
    End Property

    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        Icon = Utility.GetAppIcon()
        ' The download starts only once the dialog is on screen. ShowDialog in
        ' ShowDownloadNewVersion therefore blocks until the completed handler closes the window.
        client.DownloadFileAsync(New Uri(_url), _fileLocation)
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        ' Closing during a download cancels it. The completed event then reports Cancelled, so
        ' GetResult stays False.
        If client.IsBusy Then client.CancelAsync()
        MyBase.OnFormClosing(e)
    End Sub

    Private Sub client_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles client.DownloadProgressChanged
        ProgressBarControl1.EditValue = e.ProgressPercentage
        ' Integer division truncates, so 2,560 bytes show as "2 KB received".
        lblProgress.Text = String.Format("{0:n0} KB received", e.BytesReceived \ 1024)
    End Sub

    Private Sub client_DownloadFileCompleted(sender As Object, e As AsyncCompletedEventArgs) Handles client.DownloadFileCompleted
        ' Success needs both no error and no cancellation. A cancel gives False without any
        ' message.
        _result = e.Error Is Nothing AndAlso Not e.Cancelled
        If e.Error IsNot Nothing Then Utility.ShowError(e.Error.Message)
        ' Close is skipped when the window is already hidden.
        If Visible Then Close()
    End Sub
End Class
