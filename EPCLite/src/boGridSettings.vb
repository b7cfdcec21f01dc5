' Holds the display and editing options for a data grid, which are read from a JSON string in
' application settings. Exists, Load and the named constructor all turn a name without a dot into
' a "boGrid." key before the lookup. JsonConvert.PopulateObject merges the stored JSON into the
' instance. Missing values then fall back to defaults: a select command built from EntityName, an
' empty Actions array, and in Load only, a "none" delete warning kind. Pipe-separated column
' strings are split into arrays each time they are read.
Imports Newtonsoft.Json
Imports SolroRel
Imports SolroRel.Data
Imports SolroRel.Objects

Public Class boGridSettings
    Public Property Storage As String
    Public Property SelectCommand As String
    Public Property VisibleColumns As String
    Public Property HiddenColumns As String
    Public Property EditableFields As String
    Public Property DefaultSort As String
    Public Property ShowFindPanel As Boolean
    Public Property EntityName As String
    Public Property ShowAutoFilterRow As Boolean
    Public Property AllowConditionalFormat As Boolean
    Public Property AllowSummaryMenu As Boolean
    Public Property AutoRefresh As Boolean
    Public Property AllowAdd As Boolean
    Public Property AllowDelete As Boolean
    Public Property DeleteWarningKind As String
    Public Property GroupColumns As String
    Public Property ProtectedColumns As String
    Public Property AutoExpandGroups As Boolean = False
    Public Property ShowIndicator As Boolean = False
    Public Property ShowServerCriteria As Boolean = False
    Public Property ShowButtonsPanel As Boolean = True
    Public Property AutoRefreshInterval As Integer = 0
    Public Property RowSelection As Boolean = False

    Public Property Actions As String()

    <Reflection.Obfuscation(Exclude:=False)>
    Public ReadOnly Property UpdateCommand As String
        Get
            ' Built from EntityName on every read, so if EntityName is Nothing the result is
            ' "bo__Set".
            Return "bo_" + Me.EntityName + "_Set"
        End Get
    End Property

    <Reflection.Obfuscation(Exclude:=False)>
    Public ReadOnly Property EditableFieldsArray As String()
        Get
            ' An empty value or Nothing gives an empty array, so callers can loop over the result
            ' without a null check.
            If String.IsNullOrEmpty(Me.EditableFields) Then
                Return New String() {}
            End If

            ' RemoveEmptyEntries drops blank items, so "A||B|" gives {"A","B"}.
            Return Me.EditableFields.Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries)
        End Get
    End Property
    <Reflection.Obfuscation(Exclude:=False)>
    Public ReadOnly Property HiddenColumnsArray As String()
        Get
            If String.IsNullOrEmpty(Me.HiddenColumns) Then
                Return New String() {}
            End If

            Return Me.HiddenColumns.Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries)
        End Get
    End Property

    Public Sub New()
        Me.ShowButtonsPanel = True
        ' A fresh instance starts with no actions, but the JSON can set Actions to null, so Load
        ' and the named constructor check it again.
        Me.Actions = New String() {}
    End Sub

    <Reflection.Obfuscation(Exclude:=False)>
    Public Shared Function Exists(name As String) As Boolean
        Dim sname As String = name
        ' For example, "Orders" becomes "boGrid.Orders", while "Sales.Orders" is used as it
        ' stands.
        If Not sname.Contains(".") Then sname = "boGrid." + name

        ' A setting counts as present when its value is non-empty, and its content is not parsed
        ' here.
        If String.IsNullOrEmpty(Root.Settings.GetSetting(sname)) Then
            Return False
        Else
            Return True
        End If
    End Function

    <Reflection.Obfuscation(Exclude:=False)>
    Public Sub Load(name As String)
        Dim sname As String = name
        If Not sname.Contains(".") Then sname = "boGrid." + name

        Dim cs As String = Root.Settings.GetSetting(sname)

        If Not String.IsNullOrEmpty(cs) Then

            ' Only the properties present in the JSON are overwritten, so the others keep their
            ' current values.
            JsonConvert.PopulateObject(cs, Me)

            ' These defaults apply only when a setting was found, and with no setting Load leaves
            ' the instance unchanged.
            If String.IsNullOrEmpty(Me.SelectCommand) Then Me.SelectCommand = "bo_" + Me.EntityName + "_GetList"
            If Me.Actions Is Nothing Then Me.Actions = New String() {}
            If String.IsNullOrEmpty(Me.DeleteWarningKind) Then Me.DeleteWarningKind = "none"

        End If

    End Sub

    Public Sub New(name As String)
        Dim sname As String = name
        If Not sname.Contains(".") Then sname = "boGrid." + name

        ' Unlike Load, this leaves DeleteWarningKind as Nothing when the JSON omits it.
        Dim cs As String = Root.Settings.GetSetting(sname)
        If Not String.IsNullOrEmpty(cs) Then JsonConvert.PopulateObject(cs, Me)
        ' Unlike in Load, this default runs even when no setting exists, which gives "bo__GetList"
        ' when EntityName is Nothing.
        If String.IsNullOrEmpty(Me.SelectCommand) Then Me.SelectCommand = "bo_" + Me.EntityName + "_GetList"
        If Me.Actions Is Nothing Then Me.Actions = New String() {}

    End Sub


End Class
