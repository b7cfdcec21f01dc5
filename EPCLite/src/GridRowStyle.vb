' Resolves named grid row styles from JSON settings, trying "GridRowStyle.<name>" and then
' "Appearance.<name>". Results are cached per name, case-insensitively.
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Drawing

<Serializable>
Public Class GridRowStyle
    Private Shared cache As New Dictionary(Of String, GridRowStyle)(StringComparer.InvariantCultureIgnoreCase)
    Public Property ForeColor As Color
    Public Property FontStyleDelta As FontStyle
    Public Property BackColor As Color
    Public Property FontSizeDelta As Integer


    Public Shared Function [Get](name As String) As GridRowStyle
        ' An empty name returns Nothing without touching the cache.
        If String.IsNullOrEmpty(name) Then Return Nothing
        If Not cache.ContainsKey(name) Then
            Dim strValue As String = Root.Settings.GetSetting("GridRowStyle." + name, "")
            If String.IsNullOrEmpty(strValue) Then strValue = Root.Settings.GetSetting("Appearance." + name, "")
            If String.IsNullOrEmpty(strValue) Then
                ' Missing or unparsable styles are cached as Nothing, so settings are read only
                ' once per name.
                cache(name) = Nothing
            Else
                Try
                    Dim obj As GridRowStyle = Newtonsoft.Json.JsonConvert.DeserializeObject(Of GridRowStyle)(strValue)
                    cache(name) = obj
                Catch ex As Exception
                    cache(name) = Nothing
                End Try
            End If
        End If
        Return cache(name)
    End Function
End Class
