' Stand-in for the AdvancedToolStrip library, which can't be had here: the members the program's
' designers use. A TearOffToolStrip dragged by its grip out of its host panels floats in a small
' tool window; the tool window dropped over one of the four host panels docks it there again.

''' <summary>
''' A ToolStripPanel that hosts tear-off tool strips; a strip docked here takes
''' DefaultToolStripInferiorDimension as its thickness across the panel.
''' </summary>
Public Class DockingHostToolStripPanel
    Inherits ToolStripPanel

    Public Property DefaultToolStripInferiorDimension As Integer = 25

    Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        If Orientation = Orientation.Horizontal Then
            e.Control.Height = DefaultToolStripInferiorDimension
        Else
            e.Control.Width = DefaultToolStripInferiorDimension
        End If
    End Sub
End Class

Public Class TearOffToolStrip
    Inherits ToolStrip

    Private _floatWindow As Form
    Private _dragStart As Point
    Private _dragging As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property TopToolStripPanel As ToolStripPanel
    Public Property BottomToolStripPanel As ToolStripPanel
    Public Property LeftToolStripPanel As ToolStripPanel
    Public Property RightToolStripPanel As ToolStripPanel

    Public ReadOnly Property IsFloating As Boolean
        Get
            Return _floatWindow IsNot Nothing AndAlso Parent Is _floatWindow
        End Get
    End Property

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left AndAlso GripRectangle.Contains(e.Location) AndAlso Not IsFloating Then
            _dragging = True
            _dragStart = e.Location
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If Not _dragging Then Return
        _dragging = False
        Dim screenPt As Point = PointToScreen(e.Location)
        If fHostPanelAt(screenPt) Is Nothing Then pFloat(New Point(screenPt.X - _dragStart.X, screenPt.Y - _dragStart.Y))
    End Sub

    Private Sub pFloat(location As Point)
        If _floatWindow Is Nothing Then
            _floatWindow = New Form With {.FormBorderStyle = FormBorderStyle.SizableToolWindow, .ShowInTaskbar = False,
                                          .StartPosition = FormStartPosition.Manual}
            AddHandler _floatWindow.ResizeEnd, AddressOf hFloatWindowMoved
            AddHandler _floatWindow.FormClosing, AddressOf hFloatWindowClosing
        End If
        Dim owner As Form = FindForm()
        Parent = Nothing
        Dock = DockStyle.Fill
        _floatWindow.ClientSize = New Size(PreferredSize.Width, PreferredSize.Height)
        _floatWindow.Location = location
        _floatWindow.Controls.Add(Me)
        If owner IsNot Nothing AndAlso owner IsNot _floatWindow Then _floatWindow.Owner = owner
        _floatWindow.Show()
    End Sub

    Private Sub pDock(panel As ToolStripPanel)
        Dock = DockStyle.None
        _floatWindow.Controls.Remove(Me)
        _floatWindow.Hide()
        panel.Join(Me)
    End Sub

    Private Function fHostPanelAt(screenPt As Point) As ToolStripPanel
        For Each p In New ToolStripPanel() {TopToolStripPanel, BottomToolStripPanel, LeftToolStripPanel, RightToolStripPanel}
            If p IsNot Nothing AndAlso p.Visible AndAlso p.RectangleToScreen(p.ClientRectangle).IntersectsWith(New Rectangle(screenPt, New Size(1, 1))) Then Return p
        Next
        Return Nothing
    End Function

    Private Sub hFloatWindowMoved(sender As Object, e As EventArgs)
        Dim p As ToolStripPanel = fHostPanelAt(_floatWindow.Location)
        If p IsNot Nothing Then pDock(p)
    End Sub

    Private Sub hFloatWindowClosing(sender As Object, e As FormClosingEventArgs)
        ' Closing the tool window docks the strip back where it started.
        If e.CloseReason = CloseReason.UserClosing AndAlso TopToolStripPanel IsNot Nothing Then
            e.Cancel = True
            pDock(TopToolStripPanel)
        End If
    End Sub
End Class
