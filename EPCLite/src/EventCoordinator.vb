' Keeps a shared list of registered grids so that app-wide events reach each one. RegisterGrid
' adds a grid only once and gives it its own tooltip controller wired to
' Utility.ttc_GetActiveObjectInfo, while UnregisterGrid removes the grid and detaches that
' controller. SettingsChanged re-applies the current settings to each grid's first view, which
' must be a GridView.
Imports DevExpress.Utils
Imports DevExpress.XtraGrid

Public Class EventCoordinator
    Public Shared Property ParentForm As Form

    Private Shared _grids As New List(Of GridControl)


    Public Shared Sub RegisterGrid(ByVal grd As GridControl)
        If _grids.Contains(grd) = False Then
            _grids.Add(grd)

            Dim ttc As New ToolTipController
            AddHandler ttc.GetActiveObjectInfo, AddressOf Utility.ttc_GetActiveObjectInfo
            grd.ToolTipController = ttc
        End If
    End Sub
    Public Shared Sub UnregisterGrid(ByVal grd As GridControl)
        If _grids.Contains(grd) Then
            _grids.Remove(grd)

            grd.ToolTipController = Nothing
        End If
    End Sub
    Public Shared Sub Release()
        _grids.Clear()
    End Sub
    Public Shared Sub SettingsChanged()
        For Each grd In _grids
            CheckGridForCurrentSettings(grd)
        Next
    End Sub
    Private Shared Sub CheckGridForCurrentSettings(ByVal grd As GridControl)
        Utility.CheckGridColsForSettings(DirectCast(grd.Views(0), DevExpress.XtraGrid.Views.Grid.GridView))
    End Sub
End Class
