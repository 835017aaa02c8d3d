' Supplies the DockPanel with CustomFloatWindow instances whenever the panel needs a floating
' window, so every floated pane gets the resizable, taskbar-listed form. Both overloads pass their
' arguments to the matching constructor unchanged.
Imports WeifenLuo.WinFormsUI.Docking

Public Class CustomFloatWindowFactory
    Implements DockPanelExtender.IFloatWindowFactory

    Public Function CreateFloatWindow(ByVal dockPanel As WeifenLuo.WinFormsUI.Docking.DockPanel, ByVal pane As DockPane) As FloatWindow Implements DockPanelExtender.IFloatWindowFactory.CreateFloatWindow
        Return New CustomFloatWindow(dockPanel, pane)
    End Function

    Public Function CreateFloatWindow(ByVal dockPanel As WeifenLuo.WinFormsUI.Docking.DockPanel, ByVal pane As DockPane, ByVal bounds As Rectangle) As FloatWindow Implements DockPanelExtender.IFloatWindowFactory.CreateFloatWindow
        Return New CustomFloatWindow(dockPanel, pane, bounds)
    End Function

End Class
