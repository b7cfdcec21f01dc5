' Translates UI text through one in-memory key-to-text dictionary that has case-insensitive keys.
' Initialize fills it from a tab-separated settings file, then from database entries, which
' overwrite file entries with the same key. The Translate* methods walk WinForms and DevExpress
' controls and build lookup keys from control, item or column names. Lookup misses are written
' back into the dictionary with the key or a default as their text, so GetActiveEntries also lists
' keys that were requested but never translated.
Imports System.Text.RegularExpressions

Public Class Translator
    ''' <summary>
    ''' Holds entries from both sources plus miss placeholders. The case-insensitive comparer means
    ''' "OK.Text" and "ok.text" are the same entry.
    ''' </summary>
    Dim _dict As Dictionary(Of String, String) = New Dictionary(Of String, String)(StringComparer.InvariantCultureIgnoreCase)
    ''' <summary>
    ''' Holds only database-loaded or SetEntry-saved entries.
    ''' </summary>
    Dim _activeEntries As Dictionary(Of String, String) = New Dictionary(Of String, String)(StringComparer.InvariantCultureIgnoreCase)

    Public Sub Initialize()
        Dim ss As String = Root.DataService.GetSettingsFile("lang_el")
        Initialize(ss)
        ' Must run after the file parse so that database texts take precedence.
        LoadData()
    End Sub

    ''' <summary>
    ''' Parses one entry per CRLF line: key, tab, text, and an optional tab plus role codes
    ''' separated by backslashes. A later line with the same key replaces an earlier one.
    ''' </summary>
    Public Sub Initialize(data As String)
        Dim vals As String() = data.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        For Each val As String In vals
            If Not val.StartsWith(";") Then
                Dim fields As String() = val.Split(New String() {vbTab}, StringSplitOptions.RemoveEmptyEntries)
                If fields.Length >= 2 Then
                    ' Lets a single-line entry carry line breaks.
                    fields(1) = fields(1).Replace("{CrLf}", Environment.NewLine)
                    If fields.Length > 2 Then
                        Dim roleCodes As String() = fields(2).Split(New String() {"\"}, StringSplitOptions.RemoveEmptyEntries)
                        ' A role field that yields no codes after splitting, such as "\\", counts
                        ' as unrestricted. Otherwise the entry is kept only if the current user
                        ' has one of the listed roles.
                        If roleCodes.Length = 0 OrElse Root.DataService.IsInAnyRole(roleCodes) Then
                            _dict(fields(0).ToLowerInvariant()) = fields(1)
                        End If
                    Else
                        _dict(fields(0).ToLowerInvariant()) = fields(1)
                    End If
                End If
            End If
        Next
    End Sub

    Public Sub LoadData()
        Dim dt As DataTable = Root.DataService.GetData("SwLang_GetEntries").Tables(0)
        For Each dr As DataRow In dt.Rows
            Dim entryCode As String = dr(0).ToString
            Dim entryValue As String = dr(1).ToString
            _dict(entryCode) = entryValue
            _activeEntries(entryCode) = entryValue
        Next
    End Sub

    ''' <summary>
    ''' On a miss, stores the key as its own text and returns it. Repeated calls then hit that
    ''' placeholder, and it appears in GetActiveEntries.
    ''' </summary>
    Public Function GetString(key As String) As String
        Dim res As String
        Try
            res = _dict(key.ToLowerInvariant)
        Catch ex As KeyNotFoundException
            _dict(key.ToLowerInvariant) = key
            Return key
        End Try
        Return res
    End Function

    Private Shared RegLang As New Regex("\b(lang:(?<LangKey>[a-zA-Z0-9._]{1,}))\b", RegexOptions.Compiled)

    ''' <summary>
    ''' Same as GetString but without lowercasing. Lookups still ignore case because of the
    ''' comparer.
    ''' </summary>
    Public Function TryGetString(key As String) As String
        If Not _dict.ContainsKey(key) Then
            _dict(key) = key
            Return key
        Else
            Return _dict(key)
        End If
    End Function

    ''' <summary>
    ''' A miss stores defaultValue, so later calls return it even if they pass a different default.
    ''' </summary>
    Public Function TryGetString(key As String, defaultValue As String) As String
        If Not _dict.ContainsKey(key) Then
            _dict(key) = defaultValue
            Return defaultValue
        Else
            Return _dict(key)
        End If
    End Function

    ''' <summary>
    ''' A miss returns the bare key unformatted and stores nothing.
    ''' </summary>
    Public Function GetString(key As String, ParamArray args As Object()) As String
        Dim res As String
        Try
            res = String.Format(_dict(key.ToLowerInvariant), args)
        Catch ex As KeyNotFoundException
            Return key
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Recurses through child controls only, so the passed container's own Text is never changed.
    ''' Each name prefixed lbl, chk, btn or frm maps to key Name + ".Text", and lookup errors are
    ''' ignored.
    ''' </summary>
    Public Sub TranslateControl(ctl As Control)
        For Each cctl As Control In ctl.Controls
            If IsTranslatableControl(cctl) Then
                Try
                    cctl.Text = Me.GetString(cctl.Name + ".Text")
                Catch ex As Exception
                End Try
            End If
            If cctl.Controls.Count > 0 Then
                Me.TranslateControl(cctl)
            End If
        Next
    End Sub

    Public Sub TranslateBarManager(bars As DevExpress.XtraBars.BarManager)
        For Each bi As DevExpress.XtraBars.BarItem In bars.Items
            ' Only items whose names start with "btn" are captioned. A miss leaves the key as the
            ' caption.
            If bi.Name.StartsWith("btn") Then
                bi.Caption = Me.GetString(bi.Name + ".Text")
            End If
        Next
    End Sub

    Private Function IsTranslatableControl(ctl As Control) As Boolean
        If String.IsNullOrEmpty(ctl.Name) OrElse ctl.Name.Length < 3 Then
            Return False
        End If
        Select Case ctl.Name.Substring(0, 3)
            Case "lbl"
                Return True
            Case "chk"
                Return True
            Case "btn"
                Return True
            Case "frm"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Sub TranslateGridControl(gvw As DevExpress.XtraGrid.Views.Grid.GridView)
        ' Candidate keys are tried in order until one exists. For FieldName "Amt" and Name
        ' "colAmount" the order is "GridColumn.Amt.Caption", "Amt", "GridColumn.Amount.Caption",
        ' "Amount".
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvw.Columns
            Dim fnd As Boolean = False
            Dim checks As New List(Of String)
            If Not String.IsNullOrEmpty(col.FieldName) Then
                checks.Add("GridColumn." & col.FieldName & ".Caption")
                checks.Add(col.FieldName)
            End If
            If col.Name.StartsWith("col") Then
                checks.Add("GridColumn." & col.Name.Substring(3) & ".Caption")
                checks.Add(col.Name.Substring(3))
            End If
            For Each ch In checks
                If _dict.ContainsKey(ch.ToLowerInvariant) Then
                    col.Caption = _dict(ch.ToLowerInvariant)
                    fnd = True
                    Exit For
                End If
            Next
            ' When nothing matches, the raw field name, or else the name without "col", becomes
            ' both caption and a new entry.
            If Not fnd Then
                If Not String.IsNullOrEmpty(col.FieldName) Then
                    _dict("GridColumn." & col.FieldName & ".Caption") = col.FieldName
                    col.Caption = col.FieldName
                Else
                    If col.Name.StartsWith("col") Then
                        _dict("GridColumn." & col.Name.Substring(3) & ".Caption") = col.Name.Substring(3)
                        col.Caption = col.Name.Substring(3)
                    End If
                End If
            End If
        Next
    End Sub

    Public Sub TranslateLayoutControl(ctl As DevExpress.XtraLayout.LayoutControl)
        For Each itm As DevExpress.XtraLayout.BaseLayoutItem In ctl.Items
            If Not String.IsNullOrEmpty(itm.Name) AndAlso itm.Name.StartsWith("itm") Then
                Try
                    ' An item named "itmCity" reads key "lblCity.Text" and falls back to "City".
                    itm.Text = Root.Translator.TryGetString("lbl" & itm.Name.Substring(3) & ".Text", itm.Name.Substring(3))
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Built from _dict, so it includes file entries and miss placeholders. AcceptChanges leaves
    ''' every row Unchanged.
    ''' </summary>
    Public Function GetActiveEntries() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("Key", GetType(String))
        dt.Columns.Add("Value", GetType(String))
        For Each ek As String In _dict.Keys
            dt.Rows.Add(ek, _dict(ek))
        Next
        dt.AcceptChanges()
        Return dt
    End Function

    Public Function SetEntry(ByVal entryCode As String, ByVal entryValue As String) As Boolean
        Try
            ' Persists first, and memory is updated only if the call does not throw.
            Root.DataService.Execute("SwLang_SetEntry", entryCode, entryValue)
        Catch ex As Exception
            Return False
        End Try
        _dict(entryCode) = entryValue
        _activeEntries(entryCode) = entryValue
        Return True
    End Function

    Public Function TranslateRegex(ByVal source As String) As String
        If String.IsNullOrEmpty(source) Then
            Return ""
        End If
        If Not source.Contains("lang:") Then
            Return source
        End If

        Dim res As String = source

        ' The match list comes from the input as it was before any replacement. Each match
        ' replaces every occurrence of its token, so a repeated token is replaced on its first
        ' match and later matches find nothing left. For example, "Sum: lang:Order.Total" becomes
        ' "Sum: " plus the text for Order.Total, or plus "Order.Total" if there is no entry.
        For Each mm As Match In RegLang.Matches(res)
            Dim definition As String = mm.Value
            Dim entryCode As String = mm.Groups("LangKey").Value
            Dim entryValue As String = Root.Translator.TryGetString(entryCode, entryCode)
            ' "$" is doubled because Regex.Replace treats "$" in the replacement as a substitution
            ' marker.
            res = Regex.Replace(res, "\b" & Regex.Escape(definition) & "\b", entryValue.Replace("$", "$$"))
        Next

        Return res
    End Function

    Public Sub TranslateLookup(ByVal lc As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
        ' Columns are left unchanged when the header is hidden.
        If Not lc.ShowHeader Then
            Exit Sub
        End If
        For i As Integer = 0 To lc.Columns.Count - 1
            Dim col As DevExpress.XtraEditors.Controls.LookUpColumnInfo = lc.Columns(i)
            Dim trnName As String = ""
            ' Passing "" as the default stores an empty entry for each missing key. The final
            ' fallback is the field name itself.
            trnName = TryGetString("GridColumn." & col.FieldName & ".Caption", "")
            If trnName = "" Then trnName = TryGetString(col.FieldName, "")
            If trnName = "" Then trnName = col.FieldName
            col.Caption = trnName
        Next

    End Sub

End Class
