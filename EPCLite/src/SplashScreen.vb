' Shows a splash form sized to the "splash" resource image, with a version label and a status
' message painted along its bottom edge. ShowSplash loads the image and picks black or white text
' depending on how bright the image is under the progress label. Notify stores the message and
' repaints. OnPaint draws that message with a shadow one pixel below it. ShowSplash should run
' before Notify, because the text colours are only set in LoadBackground.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports DevExpress.Utils

Public Class SplashScreen
    Inherits Form

    Dim fontForeColor As Color
    Dim fontShadowColor As Color
    Dim _message As String
    Dim labelFont As New Font("Segoe UI", 9)


    Public Sub New()
        MyBase.New()

        Me.InitializeComponent()

        ' Double buffering keeps the repeated Refresh calls from Notify from flickering.
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Public Sub ShowSplash()
        lblProgress.Text = ""
        LabelControl1.Text = ""
        LoadBackground()
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Show()
        Me.BringToFront()
    End Sub

    Private Sub LoadBackground()
        Dim sp As Image = Utility.GetResImage("splash")
        Me.BackgroundImage = sp
        Me.Width = sp.Width
        Me.Height = sp.Height
        LabelControl1.Text = String.Format("version {0}", Root.SwVersion)
        Dim bmap = CType(sp, Bitmap)
        ' Samples the single pixel at the progress label's top-left corner, so that point must lie
        ' inside the image or GetPixel throws.
        Dim c As Color = bmap.GetPixel(lblProgress.Location.X, lblProgress.Location.Y)
        ' Weighted luma from 0 to 255; for example, pure white gives 255 and takes the dark-text
        ' branch, while RGB(100,100,100) gives 100 and keeps white text.
        Dim brightness As Double = c.R * 0.3 + c.G * 0.59 + c.B * 0.11
        fontForeColor = Color.White
        fontShadowColor = Color.Black
        If brightness > 127 Then
            Me.fontForeColor = Color.Black
            Me.fontShadowColor = Color.White
        End If
        lblProgress.ForeColor = Me.fontForeColor
        LabelControl1.ForeColor = Me.fontForeColor
        Me.Refresh()
    End Sub

    Public Sub Notify(ByVal message As String)
        Me.BringToFront()
        _message = message
        ' Refresh repaints at once, so the message appears even while the caller is busy on the UI
        ' thread.
        Me.Refresh()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' The message is drawn in a 200 by 20 strip 25 pixels above the bottom edge; text that is
        ' too long is clipped.
        DrawEmbossedText(e.Graphics, New Rectangle(4, Me.Height - 25, 200, 20), Me._message, Me.fontForeColor, Me.fontShadowColor, TextFormatFlags.[Default])
    End Sub

    Private Sub DrawEmbossedText(ByVal g As Graphics, ByVal rect As Rectangle, ByVal text As String, ByVal foreColor As Color, ByVal shadowColor As Color, ByVal flags As TextFormatFlags)
        g.SmoothingMode = SmoothingMode.AntiAlias
        ' The shadow is drawn first and one pixel lower, so the foreground text overlays it.
        TextRenderer.DrawText(g, text, labelFont, New Rectangle(rect.X, rect.Y + 1, rect.Width, rect.Height), shadowColor, flags)
        TextRenderer.DrawText(g, text, labelFont, rect, foreColor, flags)

    End Sub
End Class
