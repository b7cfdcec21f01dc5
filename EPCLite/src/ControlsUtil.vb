' Configures DevExpress editors. Role pickers are checked combo boxes filled from a pipe-separated
' setting. Lookup editors are set up either from a list of field names or by binding directly to a
' DataTable, where the first column supplies the value and the second the displayed text.
Imports DevExpress.XtraGrid.Views.Grid
Public Class ControlsUtil
    ''' <summary>
    ''' Items come from the InheritableRoles setting split on "|" with empty segments dropped, so
    ''' "A||B|" gives two unchecked items, A and B; the select-all entry is hidden.
    ''' </summary>
    Public Shared Function CreateRolesEditor() As DevExpress.XtraEditors.Repository.RepositoryItemCheckedComboBoxEdit 'create role checkbox list
        Dim re As New DevExpress.XtraEditors.Repository.RepositoryItemCheckedComboBoxEdit
        Dim roles As String = Root.Settings.GetSetting("InheritableRoles")
        Dim sprs As String() = roles.Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries)
        For Each itm As String In sprs
            re.Items.Add(itm, False)
        Next
        re.SelectAllItemVisible = False
        Return re
    End Function
    ''' <summary>
    ''' Fills an existing repository item the same way as the function above; items are appended
    ''' without clearing, so calling twice lists each role twice.
    ''' </summary>
    Public Shared Sub CreateRolesEditor(properties As DevExpress.XtraEditors.Repository.RepositoryItemCheckedComboBoxEdit)
        Dim roles As String = Root.Settings.GetSetting("InheritableRoles")
        Dim sprs As String() = roles.Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries)
        For Each itm As String In sprs
            properties.Items.Add(itm, False)
        Next
        properties.SelectAllItemVisible = False
    End Sub

    ''' <summary>
    ''' Only sets up columns and members; it does not set DataSource. With one field, that field is
    ''' both value and display. With two or more, the first is a hidden value column and the second
    ''' is displayed. With three or more, a header is also shown.
    ''' </summary>
    Public Shared Sub InitLookup(lc As DevExpress.XtraEditors.LookUpEdit, fields As String())
        ' Clearing first keeps repeated calls from stacking duplicate columns.
        lc.Properties.Columns.Clear()
        lc.Properties.ShowHeader = False
        lc.Properties.ShowLines = False
        For Each f In fields
            Dim col As New DevExpress.XtraEditors.Controls.LookUpColumnInfo(f)
            lc.Properties.Columns.Add(col)
            col.Visible = True
        Next
        If fields.Count = 1 Then
            lc.Properties.Columns(0).Visible = True
            lc.Properties.ValueMember = fields(0)
            lc.Properties.DisplayMember = fields(0)
        End If
        If fields.Count > 1 Then
            ' For example, fields {"Id","Name"} show only Name in the popup while EditValue holds
            ' Id.
            lc.Properties.Columns(0).Visible = False
            lc.Properties.ValueMember = fields(0)
            lc.Properties.DisplayMember = fields(1)
        End If
        If fields.Count > 2 Then
            lc.Properties.ShowHeader = True
        End If
        lc.Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
        ' Header captions are translated only when a header is actually visible.
        If lc.Properties.ShowHeader = True Then
            Root.Translator.TranslateLookup(lc.Properties)
        End If
    End Sub

    ''' <summary>
    ''' Column 0 is the value and column 1 is the display and auto-search column; a single-column
    ''' table uses column 0 for both.
    ''' </summary>
    Public Shared Sub InitLookup(lc As DevExpress.XtraEditors.LookUpEdit, data As DataTable)
        Dim colvalue As Integer = 0
        Dim coldisplay As Integer = 1
        If data.Columns.Count = 1 Then coldisplay = 0
        lc.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(data.Columns(coldisplay).ColumnName))

        lc.Properties.ValueMember = data.Columns(colvalue).ColumnName
        lc.Properties.DisplayMember = data.Columns(coldisplay).ColumnName
        lc.Properties.AutoSearchColumnIndex = coldisplay
        lc.Properties.SearchMode = DevExpress.XtraEditors.Controls.SearchMode.AutoSearch
        lc.Properties.ShowHeader = False
        lc.Properties.ShowLines = False
        ' A single space makes an unset value show as blank rather than the editor's default null
        ' text.
        lc.Properties.NullText = " "

        lc.Properties.DataSource = data
        lc.Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
    End Sub
    ''' <summary>
    ''' Same binding as the overload above for a grid repository item, but existing columns are
    ''' cleared first. The Contains popup filter is applied only above 20 rows, so a 21-row table
    ''' gets it and a 20-row table does not.
    ''' </summary>
    Public Shared Sub InitLookup(lc As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit, data As DataTable)
        Dim colvalue As Integer = 0
        Dim coldisplay As Integer = 1
        If data.Columns.Count = 1 Then coldisplay = 0
        If lc.Columns.Count > 0 Then lc.Columns.Clear()
        lc.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(data.Columns(coldisplay).ColumnName))

        lc.ValueMember = data.Columns(colvalue).ColumnName
        lc.DisplayMember = data.Columns(coldisplay).ColumnName
        lc.AutoSearchColumnIndex = coldisplay
        lc.SearchMode = DevExpress.XtraEditors.Controls.SearchMode.AutoSearch
        lc.ShowHeader = False
        lc.ShowLines = False
        If data.Rows.Count > 20 Then
            lc.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
        End If
        lc.NullText = " "

        lc.DataSource = data
    End Sub
End Class
