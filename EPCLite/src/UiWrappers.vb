' Shows modal flyout dialogs for warnings and errors, and opens an item detail window. Each dialog
' method picks an owner form from the given control, falling back to Root.MainForm when none is
' passed. It then builds a FlyoutAction with an icon, a caption and the message text, which may be
' swapped for translated text via Root.Translator. Finally it adds command buttons and returns the
' DialogResult from FlyoutDialog.Show.
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.XtraBars.Docking2010.Customization
Imports DevExpress.XtraBars.Docking2010.Views.WindowsUI

Public Class UiWrappers
    
    ''' <summary>
    ''' Fixed two-button warning that always offers OK then Cancel, with its icon taken from the
    ''' system exclamation icon rather than a resource image.
    ''' </summary>
    Public Shared Function ShowWarning(message As String, owner As Control) As DialogResult
        Dim ownerForm As Form
        If owner Is Nothing Then
            ownerForm = Root.MainForm
        ElseIf TypeOf owner Is Form Then
            ownerForm = owner
        Else
            ' FindForm walks up the parent chain to the containing form, and yields Nothing when
            ' the control is not placed on a form.
            ownerForm = owner.FindForm()
        End If
        Dim fa = New FlyoutAction()
        fa.Image = SystemIcons.Exclamation.ToBitmap()
        fa.Caption = "Warning"
        ' Only text starting with "MSG_" is looked up as a translation key, so plain sentences
        ' pass through unchanged.
        If message.StartsWith("MSG_") Then message = Root.Translator.TryGetString(message, message)
        fa.Description = message

        fa.Commands.Add(FlyoutCommand.OK)
        fa.Commands.Add(FlyoutCommand.Cancel)
        Dim res = FlyoutDialog.Show(ownerForm, fa)
        Return res


    End Function

    ''' <summary>
    ''' Adds commands in the same order a standard message box shows its buttons, so the
    ''' defaultButton index lines up with them.
    ''' </summary>
    Public Shared Function ShowWarning(message As String, owner As Control, buttons As MessageBoxButtons, defaultButton As MessageBoxDefaultButton) As DialogResult
        Dim ownerForm As Form
        If owner Is Nothing Then
            ownerForm = Root.MainForm
        ElseIf TypeOf owner Is Form Then
            ownerForm = owner
        Else
            ownerForm = owner.FindForm()
        End If
        Dim fa = New FlyoutAction()
        fa.Image = Utility.GetResImage("ntf_warning")
        fa.Caption = "Warning"
        If message.StartsWith("MSG_") Then message = Root.Translator.TryGetString(message, message)
        fa.Description = message

        If buttons = MessageBoxButtons.AbortRetryIgnore Then
            fa.Commands.Add(FlyoutCommand.Abort)
            fa.Commands.Add(FlyoutCommand.Retry)
            fa.Commands.Add(FlyoutCommand.Ignore)
        End If
        If buttons = MessageBoxButtons.OK Then
            fa.Commands.Add(FlyoutCommand.OK)
        End If
        If buttons = MessageBoxButtons.OKCancel Then
            fa.Commands.Add(FlyoutCommand.OK)
            fa.Commands.Add(FlyoutCommand.Cancel)
        End If
        If buttons = MessageBoxButtons.RetryCancel Then
            fa.Commands.Add(FlyoutCommand.Retry)
            fa.Commands.Add(FlyoutCommand.Cancel)
        End If
        If buttons = MessageBoxButtons.YesNo Then
            fa.Commands.Add(FlyoutCommand.Yes)
            fa.Commands.Add(FlyoutCommand.No)
        End If
        If buttons = MessageBoxButtons.YesNoCancel Then
            fa.Commands.Add(FlyoutCommand.Yes)
            fa.Commands.Add(FlyoutCommand.No)
            fa.Commands.Add(FlyoutCommand.Cancel)
        End If

        ' Button1 to Button3 select commands 0 to 2 in the order added, so YesNoCancel with
        ' Button3 makes Cancel the selected command.
        If defaultButton = MessageBoxDefaultButton.Button1 Then fa.SelectedCommand = fa.Commands(0)
        If defaultButton = MessageBoxDefaultButton.Button2 Then fa.SelectedCommand = fa.Commands(1)
        If defaultButton = MessageBoxDefaultButton.Button3 Then fa.SelectedCommand = fa.Commands(2)

        Dim res = FlyoutDialog.Show(ownerForm, fa)
        Return res

    End Function

    Public Shared Function ShowError(message As String, owner As Control) As DialogResult
        Dim ownerForm As Form
        If owner Is Nothing Then
            ownerForm = Root.MainForm
        ElseIf TypeOf owner Is Form Then
            ownerForm = owner
        Else
            ownerForm = owner.FindForm()
        End If
        Dim fa = New FlyoutAction()
        fa.Image = Utility.GetResImage("ntf_error")
        fa.Caption = "ERROR"
        ' Translates when the text starts with "ERR_" or has no spaces, so "ERR_TIMEOUT" and
        ' "FileMissing" are looked up while "File not found" is shown as is.
        If message.StartsWith("ERR_") Or Not message.Contains(" ") Then message = Root.Translator.TryGetString(message, message)
        fa.Description = message

        fa.Commands.Add(FlyoutCommand.OK)
        Dim res = FlyoutDialog.Show(ownerForm, fa)
        Return res

    End Function

    ''' <summary>
    ''' Creates a new frmItemDetail on every call and hands it the code with False, leaving display
    ''' to that form's ShowItem.
    ''' </summary>
    Public Shared Sub ShowItem(itemCode As String)
        Dim dlg = New frmItemDetail()
        dlg.ShowItem(itemCode, False)
    End Sub

End Class
