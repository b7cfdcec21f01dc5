''' <summary>
''' Asks for an activation code. It runs before settings and translations are loaded, so its texts
''' are fixed.
''' </summary>
Public Class dlgActivate

    ''' <summary>
    ''' The code typed, trimmed; "" when the dialog was cancelled.
    ''' </summary>
    Public ReadOnly Property ActivationCode As String
        Get
            If Me.DialogResult <> Windows.Forms.DialogResult.OK Then Return ""
            Return txtActivationCode.Text.Trim
        End Get
    End Property

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        Icon = Utility.GetAppIcon()
    End Sub
End Class
