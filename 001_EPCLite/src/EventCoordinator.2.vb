Imports DevExpress.XtraGrid

Public Class EventCoordinator
    Public Shared Property ParentForm As Form
    ''' <summary>
    ''' A missing control or main view ends the call at once.
    ''' </summary>
    Public Shared Sub RegisterGrid(ctl As GridControl)
        If ctl Is Nothing Then Exit Sub
        If ctl.MainView Is Nothing Then Exit Sub
    End Sub
End Class
