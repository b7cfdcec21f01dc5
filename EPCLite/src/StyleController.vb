' Applies the application-wide DevExpress look and feel from stored settings. InitializeStyle
' enables form skins, then either forces the High Contrast skin or reads the JSON SkinSettings
' value and applies skin, palette or mask colors. The SkinName setter reruns the full setup when
' given the stored Skin value.
Imports System.Drawing
Imports DevExpress.LookAndFeel
Imports DevExpress.Skins
Imports DevExpress.XtraEditors
Imports Newtonsoft.Json

Public Class StyleController
    Public Shared Sub InitializeStyle()
        SkinManager.EnableFormSkins()
        If Root.HighContrastMode Then
            UserLookAndFeel.Default.SkinName = "High Contrast"
            ' Exiting here also skips DirectX painting and HTML drawing below.
            Exit Sub
        End If

        Dim settings = JsonConvert.DeserializeObject(Of SkinSettings)(Root.Settings.GetSetting("SkinSettings"))
        If settings.ForceDirectXPaint Then WindowsFormsSettings.ForceDirectXPaint()

        ' Only "The Bezier" takes a palette, through SetSkinStyle; other skins take the name plus
        ' optional mask colors, and the palette is ignored.
        If settings.SkinName = "The Bezier" Then
            UserLookAndFeel.Default.SetSkinStyle(settings.SkinName, settings.PaletteName)
        Else
            UserLookAndFeel.Default.SkinName = settings.SkinName
            If Not String.IsNullOrEmpty(settings.SkinMaskColor) Then UserLookAndFeel.Default.SkinMaskColor = ColorTranslator.FromHtml(settings.SkinMaskColor)
            If Not String.IsNullOrEmpty(settings.SkinMaskColor2) Then UserLookAndFeel.Default.SkinMaskColor2 = ColorTranslator.FromHtml(settings.SkinMaskColor2)
        End If

        WindowsFormsSettings.DefaultAllowHtmlDraw = True
    End Sub

    Public Shared Property SkinName() As String
        Get
            Return UserLookAndFeel.Default.SkinName
        End Get
        Set(ByVal value As String)
            ' Any other value just switches skin; the stored value reruns InitializeStyle, so mask
            ' colors and palette come back too.
            If value <> Root.Settings.GetSetting("Skin") Then
                UserLookAndFeel.Default.SkinName = value
            Else
                InitializeStyle()
            End If
        End Set
    End Property

    Private Shared Sub TrySetColor(ByRef targetColor As Color, ByVal settingName As String)
        If Root.Settings.ContainsKey(settingName) Then
            Dim clr = ColorTranslator.FromHtml(Root.Settings.GetSetting(settingName))
            targetColor = clr
        End If
    End Sub

End Class
