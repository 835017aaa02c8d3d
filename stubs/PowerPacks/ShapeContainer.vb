' Stand-in for Microsoft.VisualBasic.PowerPacks.ShapeContainer and ShapeCollection (Visual Basic Power
' Packs, not to be had here), written from its callers in ZoneWidget2 and NEOcontrol: a transparent
' control that holds shapes, paints them back to front and hands its mouse events on to its parent.
Imports System.Collections.ObjectModel
Imports System.Reflection

Public Class ShapeContainer
    Inherits Control

    Private ReadOnly _shapes As ShapeCollection

    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or
                 ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw, True)
        BackColor = Color.Transparent
        _shapes = New ShapeCollection(Me)
    End Sub

    ''' <summary>
    ''' The library's container shows what lies below it, and lets it take the mouse, wherever it has
    ''' no shape; a window (under Mono an X window) hides its siblings below, so this one steps aside
    ''' while none of its shapes is visible.
    ''' </summary>
    Friend Sub ShapesChanged()
        Visible = _shapes.Any(Function(s) s.Visible)
        Invalidate()
    End Sub

    ''' <summary>The shapes, front-most first (as in a ControlCollection).</summary>
    Public ReadOnly Property Shapes As ShapeCollection
        Get
            Return _shapes
        End Get
    End Property

    ''' <summary>
    ''' A transparent window shows its parent's background but not the sibling controls below it, as
    ''' the widgets under a selection rectangle; those are painted here too, in their place.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
        MyBase.OnPaintBackground(e)
        If Parent Is Nothing Then Return
        For i As Integer = Parent.Controls.Count - 1 To Parent.Controls.GetChildIndex(Me) + 1 Step -1
            Dim below As Control = Parent.Controls(i)
            If below.Visible AndAlso below.Bounds.IntersectsWith(Bounds) Then PaintControl(below, e.Graphics, New Point(below.Left - Left, below.Top - Top))
        Next
    End Sub

    ''' <summary>Paints a control and its children at offset, as its own paint events would.</summary>
    Private Sub PaintControl(c As Control, g As Graphics, offset As Point)
        Dim state As Drawing2D.GraphicsState = g.Save()
        g.TranslateTransform(offset.X, offset.Y)
        g.IntersectClip(New Rectangle(Point.Empty, c.Size))
        Using pe As New PaintEventArgs(g, New Rectangle(Point.Empty, c.Size))
            InvokePaintBackground(c, pe)
            InvokePaint(c, pe)
        End Using
        g.Restore(state)
        For i As Integer = c.Controls.Count - 1 To 0 Step -1
            If c.Controls(i).Visible Then PaintControl(c.Controls(i), g, New Point(offset.X + c.Controls(i).Left, offset.Y + c.Controls(i).Top))
        Next
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        For i As Integer = _shapes.Count - 1 To 0 Step -1
            If _shapes(i).Visible Then _shapes(i).DrawTo(e.Graphics)
        Next
    End Sub

    ' The container covers its parent (docked), so the parent's mouse events come through here, in
    ' the parent's coordinates.
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ForwardToParent("OnMouseDown", e)
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        ForwardToParent("OnMouseMove", e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        ForwardToParent("OnMouseUp", e)
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        ForwardToParent("OnMouseClick", e)
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        ForwardToParent("OnMouseDoubleClick", e)
    End Sub

    Private Sub ForwardToParent(handler As String, e As MouseEventArgs)
        If Parent Is Nothing Then Return
        ' Control's On<Event> methods are protected: the parent raises its own event through it.
        Dim m As MethodInfo = GetType(Control).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(MouseEventArgs)}, Nothing)
        m.Invoke(Parent, New Object() {New MouseEventArgs(e.Button, e.Clicks, e.X + Left, e.Y + Top, e.Delta)})
    End Sub

End Class

''' <summary>The shapes of one container; adding a shape sets its Parent.</summary>
Public Class ShapeCollection
    Inherits Collection(Of Shape)

    Private ReadOnly _owner As ShapeContainer

    Public Sub New(owner As ShapeContainer)
        _owner = owner
    End Sub

    Public Sub AddRange(shapes As Shape())
        For Each s As Shape In shapes
            Add(s)
        Next
    End Sub

    ''' <summary>Index of the first shape with that Name (case-insensitive), or -1.</summary>
    Public Function IndexOfKey(key As String) As Integer
        For i As Integer = 0 To Count - 1
            If String.Equals(Me(i).Name, key, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    Protected Overrides Sub InsertItem(index As Integer, item As Shape)
        MyBase.InsertItem(index, item)
        item.Parent = _owner
        _owner.ShapesChanged()
    End Sub

    Protected Overrides Sub RemoveItem(index As Integer)
        Me(index).Parent = Nothing
        MyBase.RemoveItem(index)
        _owner.ShapesChanged()
    End Sub

End Class
