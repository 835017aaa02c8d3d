' Floating window for panes taken out of a DockPanel. After the base constructor runs, it is given
' a resizable border and a taskbar button.
Imports WeifenLuo.WinFormsUI.Docking

Public Class CustomFloatWindow
    Inherits FloatWindow
    Public Sub New(ByVal dockPanel As DockPanel, ByVal pane As DockPane)
        MyBase.New(dockPanel, pane)
        FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        ShowInTaskbar = True
    End Sub
    Public Sub New(ByVal dockPanel As DockPanel, ByVal pane As DockPane, ByVal bounds As Rectangle)
        MyBase.New(dockPanel, pane, bounds)
        FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        ShowInTaskbar = True
    End Sub
End Class
