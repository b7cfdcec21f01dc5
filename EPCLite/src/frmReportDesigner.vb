Imports DevExpress.XtraReports.UI

Public Class frmReportDesigner

    Private _report As XtraReport

    ''' <summary>
    ''' The "OrderReport" layout of the balance sheet over the given data: its text, and its preview
    ''' on request. The layout itself is not edited here.
    ''' </summary>
    Public Sub ShowDesign(ds As DataSet)
        Icon = Utility.GetAppIcon()
        Root.Translator.TranslateControl(Me)
        Me.Text = Root.Translator.TryGetString(Me.Name + ".Text")
        Dim rep As Byte() = Utility.GetReport("OrderReport")
        _report = New XtraReport
        _report.DataSource = ds
        _report.LoadLayout(New IO.MemoryStream(rep))
        memLayout.Text = System.Text.Encoding.UTF8.GetString(rep)
        Me.ShowDialog()
    End Sub

    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click
        Dim tool As New ReportPrintTool(_report, False)
        tool.ShowRibbonPreviewDialog()
    End Sub
End Class
