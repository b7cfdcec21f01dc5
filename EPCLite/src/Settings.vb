' Holds application settings in one case-insensitive dictionary with lower-cased keys. Initialize
' loads the settings file text from Root.DataService and then the database entries, so a database
' value overrides a file value with the same key. When a key is missing, the typed GetSetting
' overloads store and return the default so later reads find it; the plain GetSetting and GetList
' need the key to exist.
Imports System.IO

Public Class Settings
#Region " Classes "
    ''' <summary>
    ''' One file line holds a name, a tab, a value, and optionally a tab and a pipe-separated list
    ''' of roles; a line needs at least one tab, or reading the value fails.
    ''' </summary>
    Private Class SettingLine
        Public Name As String
        Public Value As String
        Public Roles() As String = New String() {}

        Public Sub New()

        End Sub
        Public Sub New(ByVal line As String)
            Dim data As String() = line.Split(New String() {vbTab}, StringSplitOptions.None)
            Name = data(0)
            Value = data(1)
            If data.Length > 2 Then
                ' Empty role entries are dropped, so a third field of only pipes yields no roles
                ' and the setting applies to everyone.
                Roles = data(2).Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries)
            Else
                Roles = New String() {}
            End If
        End Sub

    End Class
#End Region


    Private _dict As New Dictionary(Of String, String)(StringComparer.InvariantCultureIgnoreCase)

    Public Sub Initialize()
        Dim data As String = Root.DataService.GetSettingsFile("settings")
        Initialize(data)

        Me.LoadFromDb()
    End Sub
    Private Sub LoadFromDb()
        Dim dtSettings As DataTable = Root.DataService.GetData("SwSettings_GetActiveEntries").Tables(0)
        For Each row As DataRow In dtSettings.Rows
            ' The first column gives the key and the second gives the value; the case-insensitive
            ' comparer makes a key that is not lower-cased hit the same entry.
            _dict(row(0).ToString()) = row(1).ToString()
        Next
    End Sub
    ''' <summary>
    ''' Reads the application settings file and stores to a dictionary. Settings file contains pairs of key - setting. Key is separated from Setting with tab character ( vbTab ). Ignoring every line begins with a ; .
    ''' </summary>
    Public Sub Initialize(ByVal data As String)

        ' Lines are split on CRLF with blank lines dropped, and later lines overwrite earlier ones
        ' with the same name.
        Dim lines As String() = data.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        For Each line As String In lines
            If line.StartsWith(";") = True Then Continue For

            Dim setLine As New SettingLine(line)
            If setLine.Roles.Length = 0 Then
                _dict(setLine.Name.ToLowerInvariant()) = setLine.Value
            Else
                ' A line with roles is kept only if the current user is in at least one of them.
                If Root.DataService.IsInAnyRole(setLine.Roles) = True Then _dict(setLine.Name.ToLowerInvariant()) = setLine.Value
            End If
        Next
    End Sub
    Public Sub SetValues(ByVal dt As DataTable)
        For Each row As DataRow In dt.Rows
            _dict(row(0).ToString().ToLowerInvariant()) = row(1).ToString()
        Next
    End Sub
    Public Sub SetValue(ByVal key As String, ByVal value As String)
        _dict(key.ToLowerInvariant()) = value
    End Sub
    Public Function GetSetting(ByVal key As String) As String
        ' Throws KeyNotFoundException when the key is absent.
        Return _dict(key.ToLowerInvariant())
    End Function
    Public Function ContainsKey(ByVal key As String) As Boolean
        Return _dict.ContainsKey(key.ToLowerInvariant())
    End Function
    Public Function GetSetting(ByVal key As String, ByVal defaultValue As String) As String
        Try
            Return _dict(key.ToLowerInvariant())
        Catch ex As Collections.Generic.KeyNotFoundException
            _dict(key.ToLowerInvariant()) = defaultValue
            Return defaultValue
        End Try
    End Function
    Public Function GetSetting(ByVal key As String, ByVal defaultValue As Boolean) As Boolean
        Try
            ' Only a missing key falls back to the default; a present value that does not parse
            ' throws from Parse. Boolean.Parse accepts True or False in any letter case.
            Return Boolean.Parse(_dict(key.ToLowerInvariant()))
        Catch ex As Collections.Generic.KeyNotFoundException
            _dict(key.ToLowerInvariant()) = defaultValue.ToString()
            Return defaultValue
        End Try
    End Function
    Public Function GetSetting(ByVal key As String, ByVal defaultValue As Color) As Color
        Try
            Return ColorTranslator.FromHtml(_dict(key.ToLowerInvariant()))
        Catch ex As Collections.Generic.KeyNotFoundException
            ' The default is stored in HTML form so that a later read parses it back through
            ' FromHtml.
            _dict(key.ToLowerInvariant()) = ColorTranslator.ToHtml(defaultValue)
            Return defaultValue
        End Try
    End Function
    Public Function GetSetting(ByVal key As String, ByVal defaultValue As Integer) As Integer
        Try
            Return Integer.Parse(_dict(key.ToLowerInvariant()))
        Catch ex As Collections.Generic.KeyNotFoundException
            _dict(key.ToLowerInvariant()) = defaultValue.ToString()
            Return defaultValue
        End Try
    End Function

    Public Function GetSetting(Of T)(ByVal alternativeKeys As String(), ByVal defaultValue As T) As T
        For Each alternativeKey In alternativeKeys
            If _dict.ContainsKey(alternativeKey.ToLowerInvariant()) Then
                ' The first alternative key present wins; unlike the other overloads, this one
                ' does not store the default when no key is found.
                Return CType(Convert.ChangeType(_dict(alternativeKey.ToLowerInvariant()), GetType(T)), T)
            End If
        Next
        Return defaultValue
    End Function

    Public Function GetSetting(ByVal key As String, ByVal defaultValue As Decimal) As Decimal
        Try
            ' Invariant format, so "1.5" parses the same on every machine and the stored default
            ' uses a dot.
            Return Decimal.Parse(_dict(key.ToLowerInvariant()), Globalization.NumberFormatInfo.InvariantInfo)
        Catch ex As Collections.Generic.KeyNotFoundException
            _dict(key.ToLowerInvariant()) = defaultValue.ToString(Globalization.NumberFormatInfo.InvariantInfo)
            Return defaultValue
        End Try
    End Function
    Public Function GetList(ByVal key As String) As String()
        ' Empty entries are kept, so "a||b" gives three items.
        Return _dict(key.ToLowerInvariant()).Split(New String() {"|"}, StringSplitOptions.None)
    End Function
    Public Function SettingExists(ByVal key As String) As Boolean
        If _dict.ContainsKey(key.ToLowerInvariant()) Then Return True
        Return False
    End Function

    Public ReadOnly Property UserVisiblePriceCols As String()
        Get
            Dim userPriceCols As String = GetSetting("UserVisiblePriceCols", "")
            If userPriceCols = "" Then
                ' Falls back when the user value is blank or missing, and the missing case stores
                ' a blank; VisiblePriceCols must exist or this line throws.
                userPriceCols = GetSetting("VisiblePriceCols")
            End If
            Return userPriceCols.Split(New String() {"|"}, StringSplitOptions.None)
        End Get
    End Property

    Public ReadOnly Property UseRealtimeInventory As Boolean
        Get
            Return GetSetting("UseRealtimeInventory", False)
        End Get
    End Property

    Public ReadOnly Property AllowVisuallyImpairedMode As Boolean
        Get
            Return GetSetting("AllowVisuallyImpairedMode", False)
        End Get
    End Property
End Class
