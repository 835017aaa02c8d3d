Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' The program's start-up theme: the VS2015 layout in NEOcontrol's own greys, with black active captions and
''' tabs as in the program's menus.
''' </summary>
Public Class VS2015NeoCtrlTheme
    Inherits VS2015ThemeBase

    Public Sub New()
        MyBase.New(New VS2015ColorScheme With {
            .Background = Color.FromArgb(224, 224, 224),
            .Text = Color.Black,
            .Border = Color.FromArgb(128, 128, 128),
            .Accent = Color.Black,
            .AccentText = Color.White,
            .SelectedInactive = Color.FromArgb(180, 180, 180),
            .SelectedInactiveText = Color.Black,
            .Hover = Color.FromArgb(200, 200, 200),
            .HoverText = Color.Black,
            .CaptionInactive = Color.FromArgb(180, 180, 180),
            .CaptionInactiveText = Color.Black,
            .ToolTab = Color.White,
            .ToolTabText = Color.Black,
            .ToolTabInactiveText = Color.FromArgb(64, 64, 64),
            .AutoHideTab = Color.FromArgb(128, 128, 128),
            .AutoHideText = Color.Black,
            .Menu = Color.White,
            .MenuText = Color.Black})
    End Sub
End Class
