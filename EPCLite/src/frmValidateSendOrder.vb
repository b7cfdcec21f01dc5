' Confirms an order before sending: the user picks a delivery address and a delivery method and
' can add free text, and these are folded into one comment string. OnLoad fills both combos from
' Root.DataService, then translates and styles the form. When there is more than one address, OK
' and the memo stay disabled until an address is chosen, and the focus and activation handlers
' keep reopening the address list. Callers call ShowValidateSendOrder first, then read
' GetComments.
Imports DevExpress.XtraEditors.Controls

Public Class frmValidateSendOrder

    ''' <summary>
    ''' Built in btnOK_Click; it stays empty if the dialog is cancelled.
    ''' </summary>
    Private _comments As String = ""

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        Icon = Utility.GetAppIcon
        PictureEdit1.Image = Utility.GetAppIcon.ToBitmap

        FillDeliveryAddresses()

        FillDeliveryMethods()

        Root.Translator.TranslateControl(Me)
        ' The title is looked up separately, keyed by the form name plus ".Text".
        Me.Text = Root.Translator.TryGetString(Me.Name + ".Text")

        Utility.SetupHighContrast(Me)
    End Sub

    Private Sub FillDeliveryAddresses()
        cboDeliveryAddresses.Properties.TextEditStyle = TextEditStyles.DisableTextEditor

        For Each tempDeliveryAdd As DeliveryAddress In Root.DataService.DeliveryAddresses
            cboDeliveryAddresses.Properties.Items.Add(tempDeliveryAdd)
        Next

        ' With exactly one address it is preselected and locked, so OK stays enabled. With zero or
        ' several addresses nothing is selected, and OK stays off until SelectedIndexChanged sees
        ' a valid index.
        If Root.DataService.DeliveryAddresses.Count = 1 Then
            cboDeliveryAddresses.SelectedIndex = 0
            cboDeliveryAddresses.Enabled = False
        Else
            cboDeliveryAddresses.SelectedIndex = -1
            cboDeliveryAddresses.Enabled = True
            cboDeliveryAddresses.ShowPopup()
            btnOK.Enabled = False
            MemoEdit1.Enabled = False
        End If
    End Sub

    Private Sub FillDeliveryMethods()
        cboDeliveryMethods.Properties.TextEditStyle = TextEditStyles.DisableTextEditor

        ' With no methods the combo stays empty, so SelectedIndex remains -1 and btnOK adds no
        ' method.
        If Root.DataService.DeliveryMethods.Count = 0 Then
            cboDeliveryMethods.Enabled = False
        Else
            cboDeliveryMethods.Enabled = True
            For Each tmpDel As LookupObject In Root.DataService.DeliveryMethods
                cboDeliveryMethods.Properties.Items.Add(tmpDel)
            Next
        End If
    End Sub

    Public Function ShowValidateSendOrder() As Boolean
        Me.ShowDialog()

        If Me.DialogResult = System.Windows.Forms.DialogResult.OK Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function GetComments() As String
        Return _comments
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        _comments = MemoEdit1.Text

        ' The address is prefixed only when there was a real choice, so a single locked address is
        ' left out.
        If cboDeliveryAddresses.Properties.Items.Count > 1 Then
            _comments = (cboDeliveryAddresses.Text + " " + _comments).Trim
        End If

        ' Index 0 is excluded, so the first method is never prefixed. For example, memo "Urgent",
        ' address "Depot" and method "Express" at index 2 give "Express Depot Urgent"; Trim drops
        ' the trailing space when the memo is empty.
        If cboDeliveryMethods.SelectedIndex > 0 Then
            _comments = (cboDeliveryMethods.Text + " " + _comments).Trim
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cboDeliveryAddresses_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDeliveryAddresses.LostFocus
        ' While no address is chosen, focus is pulled back and the list reopened.
        If cboDeliveryAddresses.SelectedIndex = -1 Then
            cboDeliveryAddresses.Focus()
            cboDeliveryAddresses.ShowPopup()
        End If
    End Sub

    Private Sub cboDeliveryAddresses_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDeliveryAddresses.SelectedIndexChanged
        If cboDeliveryAddresses.SelectedIndex = -1 Then
            btnOK.Enabled = False
            MemoEdit1.Enabled = False
        Else
            btnOK.Enabled = True
            MemoEdit1.Enabled = True
        End If
    End Sub

    Private Sub frmValidateSendOrder_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Reopens the address list on every activation when there are several addresses.
        If cboDeliveryAddresses.Properties.Items.Count > 1 Then
            cboDeliveryAddresses.ShowPopup()
        End If
    End Sub
End Class
