' A transparent label control that paints its Caption twice with TextRenderer: first in
' ShadowColor shifted one pixel down, then in ForeColor on top, so the text looks raised. Changes
' to the caption, font or fore colour call Refresh, so the next OnPaint picks them up. OnPaint
' reads Caption and TextFormatFlags each time and hands them to DrawEmbossedText.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Class ctlEmbossedLabel

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' SupportsTransparentBackColor must be enabled before BackColor is set to Transparent,
        ' because the control rejects a transparent back colour without that style.
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.BackColor = Color.Transparent
        Me.Text = Me.Name
        ' OnPaint draws Caption, not Text, so both start out as the control's name.
        _Caption = Me.Name

    End Sub

    Private _textFormatFlags As TextFormatFlags = TextFormatFlags.Default
    Property TextFormatFlags() As TextFormatFlags
        Get
            Return _textFormatFlags
        End Get
        Set(ByVal value As TextFormatFlags)
            _textFormatFlags = value
        End Set
    End Property

    Private _caption As String
    Property Caption() As String
        Get
            Return _caption
        End Get
        Set(ByVal value As String)
            _caption = value
            ' Refresh repaints at once, so a new caption shows without waiting for another
            ' invalidation.
            Me.Refresh()
        End Set
    End Property

    Private _shadowColor As Color
    Property ShadowColor() As Color
        Get
            Return _shadowColor
        End Get
        Set(ByVal value As Color)
            _shadowColor = value
        End Set
    End Property

    Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
        MyBase.OnFontChanged(e)
        Me.Refresh()
    End Sub

    Protected Overrides Sub OnForeColorChanged(ByVal e As System.EventArgs)
        MyBase.OnForeColorChanged(e)
        Me.Refresh()
    End Sub

    Private Sub DrawEmbossedText( _
                ByVal g As Graphics, _
                ByVal text As String, _
                ByVal flags As TextFormatFlags)

        ' Set the drawing quality to AntiAlias.
        g.SmoothingMode = SmoothingMode.AntiAlias

        ' Create a rectangle that slightly nudge-offs the original
        Dim r1 As New Rectangle(Me.ClientRectangle.X, Me.ClientRectangle.Y + 1, _
                            Me.ClientRectangle.Width, Me.ClientRectangle.Height)
        ' The shadow pass is drawn first so the ForeColor pass covers it, leaving only the
        ' one-pixel lower edge visible.
        TextRenderer.DrawText(g, text, Me.Font, r1, ShadowColor, flags)

        ' Draws the text.
        TextRenderer.DrawText(g, text, Me.Font, Me.ClientRectangle, _
                 Me.ForeColor, flags)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        ' Draw the embossed label to the control surface.
        Me.DrawEmbossedText(e.Graphics, Me.Caption, Me.TextFormatFlags)
    End Sub

End Class
