' Per-field editor settings are read as JSON from "DataField.<panel>.<field>", falling back to
' "DataField.(all).<field>". Each panel and field pair is cached in a shared dictionary with no
' eviction. CreateEditor turns the settings into a DevExpress repository item.
Imports DevExpress.XtraEditors.Repository

Public Class DataFieldSettings
    Public Property Editor As String = ""
    Public Property MaxLength As Integer
    Public Property MaxEditorWidth As Integer
    Public ReadOnly Property IsEmpty As Boolean = True
    Public Function CreateEditor() As RepositoryItem
        ' Settings that are missing or unparsable give Nothing, letting the caller keep its
        ' default editor.
        If IsEmpty Then Return Nothing
        If Editor = "MemoExEdit" Then
            Dim md As New RepositoryItemMemoExEdit
            If MaxLength > 0 Then md.MaxLength = MaxLength
            md.ShowIcon = False
            Return md
        ElseIf Editor = "RolesEdit" Then
            Return ControlsUtil.CreateRolesEditor
        End If
        ' Any other Editor value, including the default empty string, throws.
        Throw New NotSupportedException("Editor is not supported")
    End Function

    Private Sub New(panelName As String, fieldName As String)
        Dim strValue As String = Root.Settings.GetSetting("DataField." + panelName + "." + fieldName, "")
        If String.IsNullOrEmpty(strValue) Then strValue = Root.Settings.GetSetting("DataField.(all)." + fieldName, "")
        If Not String.IsNullOrEmpty(strValue) Then
            Try
                ' IsEmpty is read-only, so it is cleared through its backing field, and only after
                ' PopulateObject succeeds.
                Newtonsoft.Json.JsonConvert.PopulateObject(strValue, Me)
                _isEmpty = False
            Catch ex As Exception
            End Try
        End If
    End Sub
    Public Shared Function GetItem(panelName As String, fieldName As String) As DataFieldSettings
        Dim key As String = panelName + "." + fieldName
        ' Keys compare case-insensitively, so "Orders.Note" and "orders.note" share one cached
        ' instance.
        If Not loadedValues.ContainsKey(key) Then
            loadedValues(key) = New DataFieldSettings(panelName, fieldName)
        End If
        Return loadedValues(key)
    End Function
    Private Shared loadedValues As New Dictionary(Of String, DataFieldSettings)(System.StringComparer.InvariantCultureIgnoreCase)
End Class
