' Receives JSON messages from a WebView2 page and carries out the action each one names. The
' string overload parses the JSON into a dictionary and passes it to the dictionary overload,
' which dispatches on the "action" value. One action switches the main form to another panel and
' the other opens an http or https URL with the system's default handler. Any exception raised
' while parsing or dispatching from the string overload is shown to the user through
' Utility.ShowError.
Imports Microsoft.Web.WebView2.WinForms
Imports Newtonsoft.Json
Imports System.StringComparer
Imports System.Windows.Forms

Public Class EdgeViewScriptManager

    Public Property Owner As WebView2

    Public Sub EvalWebMessage(jsonMessage As String)
        Try
            ' The ignore-case comparer is set before PopulateObject fills the dictionary, so
            ' lookups such as args("action") match "Action" or "ACTION" in the JSON.
            Dim message As Dictionary(Of String, Object) = New Dictionary(Of String, Object)(InvariantCultureIgnoreCase)
            JsonConvert.PopulateObject(jsonMessage, message)
            ' A missing required key such as "action" or "url" throws inside this call and is
            ' shown by the catch below.
            EvalWebMessage(message)
        Catch ex As Exception
            Utility.ShowError(ex.Message)
        End Try
    End Sub

    Public Sub EvalWebMessage(args As Dictionary(Of String, Object))
        Dim action As String = args("action").ToString()
        
        ' Actions compare case-insensitively, so "GoToPanel" and "gotopanel" both match; an action
        ' that matches neither branch is ignored.
        If action.ToLowerInvariant = "gotopanel" Then
            Dim panelName As String = args("panelName").ToString()
            Dim initArg As String = GetSafeArg(args, "initArg", "")
            GoToPanel(panelName, initArg)
            Return

        End If

        If action.ToLowerInvariant = "showwebpage" Then
            Dim url As String = args("url").ToString()
            ShowWebPage(url)
            Return
        End If

    End Sub

    ''' <summary>
    ''' Returns defaultValue when the key is absent or its value is null, otherwise the value's
    ''' ToString; for example {"initArg": 5} gives "5".
    ''' </summary>
    Private Function GetSafeArg(values As Dictionary(Of String, Object), argName As String, defaultValue As String) As String
        If Not values.ContainsKey(argName) Then
            Return defaultValue
        End If

        Dim result As Object = values(argName)
        If result Is Nothing Then
            Return defaultValue
        End If
        Return result.ToString()
    End Function

    
    Private Sub GoToPanel(panelName As String, initArg As String)
        Root.MainForm.GoToPanel(panelName, initArg)
    End Sub

    Private Sub ShowWebPage(ByRef url As String)
        If Not String.IsNullOrEmpty(url) Then
            Dim target As Uri = Nothing
            If Not Uri.TryCreate(url, UriKind.Absolute, target) OrElse (target.Scheme <> Uri.UriSchemeHttp AndAlso target.Scheme <> Uri.UriSchemeHttps) Then
                Return
            End If
            Try
                System.Diagnostics.Process.Start(target.AbsoluteUri)
            Catch ex As Exception
                Utility.ShowError(ex.Message)
            End Try
        End If
    End Sub
End Class
