' Shows images from the data service in a looping slider that advances on a timer, and opens a
' link when a linked image is clicked. InitControls creates the timer and loads the slides.
' OnPanelGotFocus and OnPanelLostFocus start and stop the timer, and the "LoadSlides" command
' reloads the images. Each slide carries an ImageTag, which the mouse handlers read to choose the
' cursor and decide whether to open a URL. InitControls must run before the focus methods, because
' they use the timer it creates.
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils.Drawing
Imports System.IO

Public Class pnlSlideshow : Implements IMainPanel

  Private Class ImageTag
    ''' <summary>
    ''' The Photo Guid
    ''' </summary>
    Public PhotoGuid As Guid

    ''' <summary>
    ''' Description of the Photo
    ''' </summary>
    Public Description As String

    ''' <summary>
    ''' If the field has a URL in it, this wil be set
    ''' </summary>
    Public Url As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal row As DataRow)
      PhotoGuid = row("PhotoGuid")
      Description = row("Description").ToString()

      If Description.ToLower().StartsWith("http://") Then
        Url = Description
        Description = ""
      End If
    End Sub
  End Class

  Private tmr As Timers.Timer


  Public Sub InvalidateData() Implements IMainPanel.InvalidateData

  End Sub

  Public Sub CheckHighContrastMode() Implements IMainPanel.CheckHighContrastMode
    Utility.SetupHighContrast(Me)
  End Sub

  Public ReadOnly Property Control() As System.Windows.Forms.UserControl Implements IMainPanel.Control
    Get
      Return Me
    End Get
  End Property

  Public Sub ExecuteCommand(ByVal commandName As String, ByVal arg As String) Implements IMainPanel.ExecuteCommand
    Select Case commandName
      Case "LoadSlides"
        LoadSlides()
    End Select
  End Sub

  Public Sub InitControls() Implements IMainPanel.InitControls
    tmr = New Timers.Timer
    ' With the panel as SynchronizingObject, Elapsed is raised on the UI thread, so tmr_Elapsed
    ' can call ImageSlider1 directly.
    tmr.SynchronizingObject = Me
    Dim seconds As Integer = Root.Settings.GetSetting("Slideshow_Interval", 30)
    ' The setting is in seconds and the timer expects milliseconds, so the default of 30 gives
    ' 30000.
    tmr.Interval = seconds * 1000
    AddHandler tmr.Elapsed, AddressOf tmr_Elapsed
    tmr.Enabled = True

    LoadSlides()
  End Sub


  Public Property IsActivated() As Boolean Implements IMainPanel.IsActivated
  Public Sub OnPanelGotFocus() Implements IMainPanel.OnPanelGotFocus
    Me.tmr.Enabled = True
  End Sub

  Public Sub OnPanelLostFocus() Implements IMainPanel.OnPanelLostFocus
    Me.tmr.Enabled = False
  End Sub

  Public Sub SetInitializationArgs(ByVal args As String) Implements IMainPanel.SetInitializationArgs

  End Sub


  Private Sub tmr_Elapsed(ByVal sender As Object, ByVal e As Timers.ElapsedEventArgs)
    ImageSlider1.SlideNext()
  End Sub

  ''' <summary>
  ''' Clearing first means a reload through ExecuteCommand replaces the slides instead of appending
  ''' to them. If the query fails, an error is shown and the slider stays empty. After that, the
  ''' bytes for each row are fetched separately, and a row whose image cannot be fetched or decoded
  ''' is skipped while the others still load.
  ''' </summary>
  Private Sub LoadSlides()
    ImageSlider1.Images.Clear()
    ImageSlider1.AllowLooping = True
    ImageSlider1.LayoutMode = ImageLayoutMode.ZoomOutside

    Dim dt As DataTable = Nothing

    Try
      dt = Root.DataService.GetData("cat_GetSlideshowPhotos").Tables(0)
    Catch ex As Exception
      Utility.ShowError("There was an error loading slides")
      Return
    End Try


    For Each row As DataRow In dt.Rows
      Try
        Dim data As Byte() = Root.DataService.GetImageBytes(row("PhotoGuid"))

        Using ms As New MemoryStream(data)

          Using src As Image = Image.FromStream(ms)
            ' The copy does not depend on the stream, which is closed when this block ends.
            Dim i As Image = New Bitmap(src)
            i.Tag = New ImageTag(row)
            ImageSlider1.Images.Add(i)
          End Using
        End Using
      Catch ex As Exception
        'swallow the exception for now.. no need to crash the app because of a bad image
      End Try
    Next

  End Sub

  Private Sub ImageSlider1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageSlider1.MouseClick
    Dim hti As ImageSliderHitInfo = ImageSlider1.CalcHitInfo(e.Location)

    ' Only a click on the image area acts, and it uses the slider's current image rather than
    ' looking up an image at the click point.
    If hti.HitTest = ImageSliderHitTest.Image Then
      Dim i As Image = ImageSlider1.CurrentImage
      If i Is Nothing Then Exit Sub

      Dim tag = i.Tag
      If tag Is Nothing Then Exit Sub

      ' The cast relies on every tag being an ImageTag, which holds for the images LoadSlides
      ' adds.
      Dim imgTag As ImageTag = CType(tag, ImageTag)
      ' In VB, a Nothing string compares equal to "", so a slide whose Url was never set is
      ' skipped here.
      If imgTag.Url <> "" Then
        Process.Start(imgTag.Url)
      End If
    End If
  End Sub

  ''' <summary>
  ''' The Hand cursor marks a current image that has a Url. It depends only on the current image and
  ''' not on a hit test, so it also shows outside the image area. Each assignment is guarded so the
  ''' cursor is not reset on every move.
  ''' </summary>
  Private Sub ImageSlider1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageSlider1.MouseMove
    Dim i As Image = ImageSlider1.CurrentImage
    If i Is Nothing Then
      If ImageSlider1.Cursor <> System.Windows.Forms.Cursors.Default Then
        ImageSlider1.Cursor = System.Windows.Forms.Cursors.Default
      End If
      Exit Sub
    End If

    Dim tag = i.Tag
    If tag Is Nothing Then
      If ImageSlider1.Cursor <> System.Windows.Forms.Cursors.Default Then
        ImageSlider1.Cursor = System.Windows.Forms.Cursors.Default
      End If
      Exit Sub
    End If

    Dim imgTag As ImageTag = CType(tag, ImageTag)
    If imgTag.Url <> "" Then
      If ImageSlider1.Cursor <> System.Windows.Forms.Cursors.Hand Then
        ImageSlider1.Cursor = System.Windows.Forms.Cursors.Hand
      End If
    Else
      If ImageSlider1.Cursor <> System.Windows.Forms.Cursors.Default Then
        ImageSlider1.Cursor = System.Windows.Forms.Cursors.Default
      End If
    End If
  End Sub
End Class
