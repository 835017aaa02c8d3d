' Stand-in for Microsoft.VisualBasic.PowerPacks.Shape and its BackStyle (Visual Basic Power Packs, not to
' be had here), written from its callers in ZoneWidget2 and NEOcontrol. A shape is no control: the
' ShapeContainer that holds it paints it, and bounds are in the container's coordinates.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>Whether a shape's BackColor fills it (Opaque) or it lets what lies below show (Transparent).</summary>
Public Enum BackStyle
    Transparent
    Opaque
End Enum

Public MustInherit Class Shape
    Inherits Component

    Private _parent As ShapeContainer
    Private _name As String = String.Empty
    Private _bounds As New Rectangle(0, 0, 75, 23)
    Private _visible As Boolean = True
    Private _backColor As Color = SystemColors.Control
    Private _backStyle As BackStyle = BackStyle.Transparent
    Private _backgroundImage As Image
    Private _borderColor As Color = SystemColors.WindowText
    Private _borderWidth As Integer = 1

    ''' <summary>Raised after the shape is drawn, with the container's Graphics (container coordinates)
    ''' and the shape's client rectangle as ClipRectangle.</summary>
    Public Event Paint As PaintEventHandler

    Public Property Name As String
        Get
            Return _name
        End Get
        Set(value As String)
            _name = value
        End Set
    End Property

    ''' <summary>The container the shape is in; set when it is added to a container's Shapes.</summary>
    Public Property Parent As ShapeContainer
        Get
            Return _parent
        End Get
        Friend Set(value As ShapeContainer)
            _parent = value
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Return _visible
        End Get
        Set(value As Boolean)
            Change(_visible, value)
            If _parent IsNot Nothing Then _parent.ShapesChanged()
        End Set
    End Property

    Public Property Location As Point
        Get
            Return _bounds.Location
        End Get
        Set(value As Point)
            Change(_bounds, New Rectangle(value, _bounds.Size))
        End Set
    End Property

    Public Property Size As Size
        Get
            Return _bounds.Size
        End Get
        Set(value As Size)
            Change(_bounds, New Rectangle(_bounds.Location, value))
        End Set
    End Property

    Public Property Left As Integer
        Get
            Return _bounds.X
        End Get
        Set(value As Integer)
            Location = New Point(value, _bounds.Y)
        End Set
    End Property

    Public Property Top As Integer
        Get
            Return _bounds.Y
        End Get
        Set(value As Integer)
            Location = New Point(_bounds.X, value)
        End Set
    End Property

    Public Property Width As Integer
        Get
            Return _bounds.Width
        End Get
        Set(value As Integer)
            Size = New Size(value, _bounds.Height)
        End Set
    End Property

    Public Property Height As Integer
        Get
            Return _bounds.Height
        End Get
        Set(value As Integer)
            Size = New Size(_bounds.Width, value)
        End Set
    End Property

    ''' <summary>Bounds relative to the container (a shape has no non-client area).</summary>
    Public ReadOnly Property ClientRectangle As Rectangle
        Get
            Return _bounds
        End Get
    End Property

    Public Property BackColor As Color
        Get
            Return _backColor
        End Get
        Set(value As Color)
            Change(_backColor, value)
        End Set
    End Property

    Public Property BackStyle As BackStyle
        Get
            Return _backStyle
        End Get
        Set(value As BackStyle)
            Change(_backStyle, value)
        End Set
    End Property

    ''' <summary>Drawn stretched over the shape, inside its outline.</summary>
    Public Property BackgroundImage As Image
        Get
            Return _backgroundImage
        End Get
        Set(value As Image)
            Change(_backgroundImage, value)
        End Set
    End Property

    Public Property BorderColor As Color
        Get
            Return _borderColor
        End Get
        Set(value As Color)
            Change(_borderColor, value)
        End Set
    End Property

    Public Property BorderWidth As Integer
        Get
            Return _borderWidth
        End Get
        Set(value As Integer)
            Change(_borderWidth, value)
        End Set
    End Property

    ''' <summary>Converts a rectangle in the container's coordinates (such as ClientRectangle) to screen coordinates.</summary>
    Public Function RectangleToScreen(r As Rectangle) As Rectangle
        If _parent Is Nothing Then Return r
        Return _parent.RectangleToScreen(r)
    End Function

    ''' <summary>Repaints the shape when performPaint is True.</summary>
    Public Sub ResumePaint(performPaint As Boolean)
        If performPaint Then Invalidate()
    End Sub

    Public Sub Invalidate()
        If _parent IsNot Nothing Then _parent.Invalidate()
    End Sub

    ''' <summary>The shape's outline for the given bounds.</summary>
    Protected MustOverride Function GetPath(r As Rectangle) As GraphicsPath

    Protected Overridable Sub OnPaint(e As PaintEventArgs)
        RaiseEvent Paint(Me, e)
    End Sub

    ''' <summary>Called by the container: fill, background image, border, then the Paint event. The
    ''' Graphics state is restored afterwards, so a handler's settings do not reach the next shape.</summary>
    Friend Sub DrawTo(g As Graphics)
        Dim state As GraphicsState = g.Save()
        Try
            Using path As GraphicsPath = GetPath(_bounds)
                If _backStyle = BackStyle.Opaque AndAlso _backColor.A > 0 Then
                    Using b As New SolidBrush(_backColor)
                        g.FillPath(b, path)
                    End Using
                End If
                If _backgroundImage IsNot Nothing Then
                    g.SetClip(path, CombineMode.Intersect)
                    g.DrawImage(_backgroundImage, _bounds)
                    g.Restore(state)
                    state = g.Save()
                End If
                If _borderWidth > 0 AndAlso _borderColor.A > 0 Then
                    Using p As New Pen(_borderColor, _borderWidth)
                        g.DrawPath(p, path)
                    End Using
                End If
            End Using
            OnPaint(New PaintEventArgs(g, _bounds))
        Finally
            g.Restore(state)
        End Try
    End Sub

    Private Sub Change(Of T)(ByRef field As T, value As T)
        If Not Equals(field, value) Then
            field = value
            Invalidate()
        End If
    End Sub

End Class
