' Fills a modal error dialog from an exception, tries to record that exception through the data
' service, and then shows the dialog. ShowException copies the source, message, stack trace,
' target site and non-null Data entries into the dialog's controls and sets the icon and window
' limits. It then calls LogException, which packs the same details into the nested ExceptionDto
' and passes them as an object array to a stored procedure. Logging runs before ShowDialog, and
' any logging failure is discarded, so the dialog still appears when the data service is
' unavailable.
Imports System.Text

Public Class dlgUnhandledException

  Public Sub ShowException(ByVal ex As System.Exception)
    lblSource.Text = ex.Source
    txtMessage.Text = ex.Source & vbCrLf & vbCrLf & ex.Message
    txtStackTrace.Text = ex.StackTrace
    pgTargetSite.SelectedObject = ex.TargetSite

    'show the "data" items in the exception if any exist
    If ex.Data IsNot Nothing Then
      Dim data As IDictionary = ex.Data
      Dim sb As New StringBuilder

      ' Entries whose value is Nothing are skipped, and each remaining entry becomes one line; for
      ' example, key "Id" with value 5 gives "Id : 5".
      For Each k In data.Keys
        Dim v = data(k)
        If v Is Nothing = False Then
          sb.Append(k.ToString)
          sb.Append(" : ")
          sb.Append(v.ToString)
          sb.AppendLine()
        End If
      Next

      txtData.Text = sb.ToString()
    End If

    Icon = Drawing.SystemIcons.Error
    Dim i As New Drawing.Icon(Drawing.SystemIcons.Error, New System.Drawing.Size(48, 48))
    PictureBox1.Image = i.ToBitmap()
    PictureBox1.SizeMode = PictureBoxSizeMode.CenterImage

    MinimizeBox = False
    MaximizeBox = False
    MinimumSize = New Size(400, 300)
    StartPosition = FormStartPosition.CenterScreen

    ' Logging runs before the blocking ShowDialog call, so the record is written while the dialog
    ' is still open.
    Try
      LogException(ex)
    Catch ex2 As Exception
      'swallow
    End Try

    MyBase.ShowDialog()
  End Sub

  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    Me.Close()
  End Sub


  Private Sub LogException(ByVal theException As System.Exception)
    'we gotta make the error an object here because the proc we're calling
    'expects objects
    Dim dto As New ExceptionDto(theException)
    ' The list is passed to Execute as an array, so its order decides which value fills which
    ' procedure argument, and reordering these Add calls changes what is stored where.
    Dim args As New List(Of Object)
    args.Add(dto.Source)
    args.Add(dto.Message)
    args.Add(dto.StackTrace)
    args.Add(dto.Data)
    args.Add(dto.TargetSite)
    args.Add(dto.SerializedException)
    Root.DataService.Execute("cat_ExceptionLog_Write", args.ToArray)
  End Sub


  Private Class ExceptionDto
    Public Source As String
    Public StackTrace As String
    Public Message As String
    Public Data As String
    Public TargetSite As String

    Public SerializedException As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Data uses the same "key : value" line format as the dialog. TargetSite and the whole
    ''' exception are serialized to JSON with Newtonsoft, and if serialization throws, that field
    ''' simply stays Nothing.
    ''' </summary>
    Public Sub New(ByVal theException As System.Exception)
      Source = theException.Source
      Message = theException.Message
      StackTrace = theException.StackTrace

      If theException.Data IsNot Nothing Then
        Dim tData As IDictionary = theException.Data
        Dim sb As New StringBuilder

        For Each k In tData.Keys
          Dim v = tData(k)
          If v Is Nothing = False Then
            sb.Append(k.ToString)
            sb.Append(" : ")
            sb.Append(v.ToString)
            sb.AppendLine()
          End If
        Next

        Data = sb.ToString()
      End If

      If theException.TargetSite IsNot Nothing Then
        Try
          TargetSite = Newtonsoft.Json.JsonConvert.SerializeObject(theException.TargetSite)
        Catch ex As Exception

        End Try
      End If

      Try
        SerializedException = Newtonsoft.Json.JsonConvert.SerializeObject(theException)
      Catch ex As Exception

      End Try

    End Sub
  End Class
End Class
