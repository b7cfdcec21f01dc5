''' <summary>
''' Builds an HTML fragment that lists application rows from a DataTable and links it to a
''' stylesheet for the active implementation. CreateHtmlApps first makes sure the stylesheet is
''' local, then writes one table with make and model header rows and striped detail rows, using
''' CreateCcSpan for the size and power suffix.
''' </summary>
Public Class HtmlFormatter
    Private Shared stylesPath As String
    ''' <summary>
    ''' Set only after a successful download; while it is false, each call to DownloadStyles tries
    ''' again.
    ''' </summary>
    Private Shared isStylesDownloaded As Boolean = False

    Private Shared Sub DownloadStyles()
        If isStylesDownloaded = False Then
            Dim downloadPath As String = String.Format("http://catalogue-styles.example/commondataservice/files/{0}/styles.css", ImplSpec.Active)
            Dim localStylesPath As String = IO.Path.Combine(Application.UserAppDataPath, String.Format("{0}\styles.css", ImplSpec.Active))
            Try
                ' Empty credentials, no progress UI, a 2000 ms timeout and overwrite of any
                ' existing local copy; any failure is swallowed and leaves the flag false.
                My.Computer.Network.DownloadFile(downloadPath, localStylesPath, "", "", False, 2000, True)
                stylesPath = localStylesPath
                isStylesDownloaded = True
            Catch ex As Exception

            End Try
        End If
    End Sub
    Public Shared Function CreateHtmlApps(ByVal dtApps As DataTable) As String
        If dtApps Is Nothing Then Return ""
        If dtApps.Rows.Count = 0 Then Return ""

        DownloadStyles()
        ' Without a stylesheet there is no output, so callers get an empty string, the same as for
        ' a null or empty table.
        If isStylesDownloaded = False Then Return ""

        Dim sb As New System.Text.StringBuilder
        sb.AppendFormat("<link href=""{0}"" rel=""stylesheet"" type=""text/css"" />", stylesPath)
        sb.Append("<body>")
        sb.Append("<table cellspacing=""0"">")

        Dim rowCount As Integer = 0
        Dim prevMake As String = ""
        Dim prevModel As String = ""

        Dim make As String = ""
        Dim model As String = ""
        For Each row As DataRow In dtApps.Rows
            make = row("Make").ToString()
            model = row("Model").ToString()

            ' A header is emitted only when the value differs from the previous row, so rows must
            ' arrive grouped by make and model to get one header per group.
            If make <> prevMake Then
                sb.AppendFormat("<tr><td colspan=""3"" class=""itemapps_make"">{0}</td></tr>", make)
                prevMake = make
            End If
            If model <> prevModel Then
                sb.AppendFormat("<tr><td colspan=""3"" class=""itemapps_model"">{0}</td></tr>", model)
                prevModel = model
            End If

            Dim rowClass As String = ""
            ' The count is zero-based, so the second, fourth and later even-numbered data rows get
            ' tr_alt, and a details row reuses its data row's class so the two stripe together.
            If rowCount Mod 2 = 1 Then rowClass = " class=""tr_alt"""

            sb.AppendFormat("<tr {0}>", rowClass)
            sb.AppendFormat("<td class=""itemapps_modeldescr"">{0}</td>", row("ModelType"))
            sb.AppendFormat("<td class=""itemapps_period"">{0}</td>", row("Period"))
            sb.AppendFormat("<td class=""itemapps_engines"">{0}{1}</td>", row("Engines"), CreateCcSpan(row))
            sb.Append("</tr>")

            If String.IsNullOrEmpty(row("Details").ToString()) = False Then
                sb.AppendFormat("<tr {0}><td colspan=""3"" class=""itemapps_details"">{1}</td></tr>", rowClass, row("Details"))
            End If

            rowCount += 1
        Next

        sb.Append("</table>")
        sb.Append("</body>")

        Return sb.ToString()
    End Function
    Private Shared Function CreateCcSpan(ByVal row As DataRow) As String
        Dim cc As String = row("ccm").ToString()
        Dim ps As String = row("ps").ToString()

        Dim list As New List(Of String)
        If cc <> "" Then list.Add(cc & "cc")
        If ps <> "" Then list.Add(ps & "hp")

        If list.Count = 0 Then Return ""

        ' For ccm 1598 and ps 105 this returns " <span class="itemapps_cc">1598cc, 105hp</span>";
        ' the leading space separates it from the engines text.
        Return " " & "<span class=""itemapps_cc"">" & String.Join(", ", list.ToArray()) & "</span>"
    End Function
End Class
