' Lets an administrator edit custom item lists. List codes from the CustomItemLists setting fill
' lstLists under translated labels. Selecting a list or pressing Refresh loads its rows into
' txtItems, one per line, and Save sends the edited text back and reloads it. GetListCode feeds
' both paths, with an empty string meaning no list is selected.
Imports System.Text
Imports SolroRel

Public Class pnlAdminItemLists
    Implements IAdminPanel

    Public Property PanelInfo As PanelInfo Implements IAdminPanel.PanelInfo

    Public ReadOnly Property Control As Control Implements IAdminPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub InitPanel() Implements IAdminPanel.InitPanel
        RefreshData()
    End Sub

    Public Sub RefreshData() Implements IAdminPanel.RefreshData
        FillList()
    End Sub

    Public Sub SetInitParam(param As String) Implements IAdminPanel.SetInitParam

    End Sub


    Private Sub FillList()
        Dim aLists() As String = Root.Settings.GetList("CustomItemLists")

        Dim dt As New DataTable
        dt.Columns.Add("Key", GetType(String))
        dt.Columns.Add("Text", GetType(String))

        For Each lst In aLists
            dt.Rows.Add(lst, Root.Translator.GetString("ItemList." & lst))
        Next
        dt.AcceptChanges()

        ' The members are set before DataSource so the binding uses them as soon as the rows
        ' arrive.
        With lstLists
            .ValueMember = "Key"
            .DisplayMember = "Text"
            .DataSource = dt
        End With
    End Sub


    Private Sub FillItems()
        Dim sList As String = GetListCode()
        If sList = "" Then
            txtItems.Text = ""
            Return
        End If

        Dim dt As DataTable = Root.DataService.GetData("admin_ItemList_GetRows", sList).Tables(0)

        Dim sb As New StringBuilder

        ' A row gives its first column alone when the second is null, otherwise both joined by a
        ' tab: ("A","Alpha") gives "A<tab>Alpha" and ("B",null) gives "B".
        For Each dr As DataRow In dt.Rows
            If dr.IsNull(1) Then
                sb.AppendLine(dr(0).ToString)
            Else
                sb.AppendLine($"{dr(0)}{vbTab}{dr(1)}")
            End If
        Next

        txtItems.Text = sb.ToString
    End Sub

    Private Sub SetItems()
        Dim sList As String = GetListCode()

        If sList = "" Then
            txtItems.Text = ""
            Return
        End If

        ' Line breaks become "|" and tabs become ":", so the lines "A<tab>Alpha" and "B" are sent
        ' as "A:Alpha|B".
        Dim sText As String = txtItems.Text
        sText = sText.Replace(vbCrLf, "|")
        sText = sText.Replace(vbTab, ":")

        Try
            Root.DataService.GetData("admin_ItemList_Set", sList, sText)
            ' Reloading shows the list as stored; on an error the message is shown and the edits
            ' stay in the box.
            FillItems()
        Catch ex As Exception
            Utility.ShowError(ex.Message)
        End Try
    End Sub

    Private Function GetListCode() As String
        ' An empty result means no list is selected, and both callers then clear the text box.
        If lstLists.SelectedValue Is Nothing Then Return ""
        Return lstLists.SelectedValue.ToString()
    End Function

    Public Sub SetActive(isActive As Boolean) Implements IAdminPanel.SetActive

    End Sub

    Private Sub lstLists_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstLists.SelectedIndexChanged
        FillItems()
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        FillItems()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        SetItems()
    End Sub
End Class
