''' <summary>
''' Holds the skin name, palette name, two mask colors kept as HTML color strings and a DirectX
''' paint flag. StyleController fills it by deserializing the SkinSettings setting with
''' Newtonsoft.Json, so JSON keys map onto these property names. The mask strings go through
''' ColorTranslator.FromHtml. PaletteName is used only when the skin is "The Bezier".
''' </summary>
Public Class SkinSettings
    Private _SkinName As String
    Private _PaletteName As String
    Private _SkinMaskColor As String
    Private _SkinMaskColor2 As String
    Private _ForceDirectXPaint As Boolean

    Public Property SkinName() As String
        Get
            Return _SkinName
        End Get
        Set(ByVal value As String)
            _SkinName = value
        End Set
    End Property

    Public Property PaletteName() As String
        Get
            Return _PaletteName
        End Get
        Set(ByVal value As String)
            _PaletteName = value
        End Set
    End Property

    Public Property SkinMaskColor() As String
        Get
            Return _SkinMaskColor
        End Get
        Set(ByVal value As String)
            _SkinMaskColor = value
        End Set
    End Property

    Public Property SkinMaskColor2() As String
        Get
            Return _SkinMaskColor2
        End Get
        Set(ByVal value As String)
            _SkinMaskColor2 = value
        End Set
    End Property

    Public Property ForceDirectXPaint() As Boolean
        Get
            Return _ForceDirectXPaint
        End Get
        Set(ByVal value As Boolean)
            _ForceDirectXPaint = value
        End Set
    End Property
End Class
