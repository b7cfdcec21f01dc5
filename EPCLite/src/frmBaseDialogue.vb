''' <summary>
''' Base of the settings dialogs: OK and Cancel buttons at the bottom right that close the dialog
''' with DialogResult OK or Cancel.
''' </summary>
Public Class frmBaseDialogue

    ''' <summary>
    ''' Gives the dialog the application icon and the OK/Cancel keys.
    ''' </summary>
    Protected Sub SetupForm()
        Icon = Utility.GetAppIcon()
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub
End Class
