' Holds the settings that describe one item detail panel. The base class carries the panel name
' and type name, and the subclass adds a storage name and an entity name for table panels. Load
' fills either class from a JSON setting chosen by the panel name.
Imports Newtonsoft.Json
Public Class ItemDetailPanelInfo
    Private _PanelName As String
    Public Property PanelName As String
        Get
            Return _PanelName
        End Get
        Set(value As String)
            _PanelName = value
        End Set
    End Property

    Private _PanelTypeName As String
    Public Property PanelTypeName As String
        Get
            Return _PanelTypeName
        End Get
        Set(value As String)
            _PanelTypeName = value
        End Set
    End Property

    Public Overridable Sub Load(name As String)
        ' With name "X" the setting read is "ItemDetailPanel.X". PopulateObject writes the JSON's
        ' properties onto this existing instance, so calling it on an ItemDataTablePanelInfo also
        ' fills Storage and EntityName.
        JsonConvert.PopulateObject(Root.Settings.GetSetting("ItemDetailPanel." & name), Me)
    End Sub
End Class

Public Class ItemDataTablePanelInfo
    Inherits ItemDetailPanelInfo

    Private _Storage As String
    Public Property Storage As String
        Get
            Return _Storage
        End Get
        Set(value As String)
            _Storage = value
        End Set
    End Property

    Private _EntityName As String
    Public Property EntityName As String
        Get
            Return _EntityName
        End Get
        Set(value As String)
            _EntityName = value
        End Set
    End Property

End Class
