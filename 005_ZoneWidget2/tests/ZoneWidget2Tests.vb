Imports System.Runtime.Serialization
Imports Microsoft.VisualBasic.PowerPacks
Imports Widget = ZoneWidget2.ZoneWidget2

' Widgets sit on a shown form (Xvfb) as on a zone map; what they draw is read back from their shape
' container. Text is not checked by pixel (its font depends on the installed fonts).
Public Class ZoneWidget2Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new class instance for each test and disposes it afterwards, so each test
    ''' gets its own shown form.
    ''' </summary>
    Private ReadOnly _form As New Form With {.ClientSize = New Size(400, 300), .BackColor = Color.CornflowerBlue}

    Public Sub Dispose() Implements IDisposable.Dispose
        _form.Dispose()
    End Sub

    ''' <summary>
    ''' DoEvents lets the pending layout and paint messages run before the test reads shapes or
    ''' pixels.
    ''' </summary>
    Private Function Place(w As Widget) As Widget
        _form.Controls.Add(w)
        _form.Show()
        Application.DoEvents()
        Return w
    End Function

    ''' <summary>
    ''' The widget draws through a PowerPacks ShapeContainer, which is expected to be its first
    ''' child control.
    ''' </summary>
    Private Shared Function Container(w As Widget) As ShapeContainer
        Return DirectCast(w.Controls(0), ShapeContainer)
    End Function

    Private Shared Function Part(w As Widget, name As String) As Shape
        Dim shapes As ShapeCollection = Container(w).Shapes
        Return shapes(shapes.IndexOfKey(name))
    End Function

    ''' <summary>
    ''' Only the shape container is drawn, into a bitmap of the widget's size, so pixel coordinates
    ''' are widget coordinates.
    ''' </summary>
    Private Shared Function Render(w As Widget) As Bitmap
        Dim b As New Bitmap(w.Width, w.Height)
        Container(w).DrawToBitmap(b, New Rectangle(Point.Empty, w.Size))
        Return b
    End Function

    Private Shared Function ExistingZone() As Widget
        ' A gain of -30 sits exactly halfway through -60..0, which the dial assertions rely on.
        Return New Widget With {.ZoneId = 7, .Exists = True, .ZoneName = "Hall", .ZoneSrc = "12",
                                .ZoneGainMin = -60, .ZoneGainMax = 0, .ZoneGain = -30}
    End Function

    ' A point of the lower half that no source box or dial covers.
    Private Shared Function StatusPoint(w As Widget) As Point
        ' x is halfway between the source box's right edge and the dial's left edge, and y is the
        ' dial's vertical middle; a source right edge at 40 and a dial left at 60 give x = 50.
        Dim src As Shape = Part(w, "rectSrc"), gain As Shape = Part(w, "rectGain")
        Return New Point((src.Left + src.Width + gain.Left) \ 2, gain.Top + gain.Height \ 2)
    End Function

    ' Left (180 degrees) and right (0 degrees) points on the middle of the dial's ring.
    Private Shared Function DialPoints(w As Widget) As Point()
        Dim g As Shape = Part(w, "rectGain")
        ' Two pixels in from each side of the dial's bounds, at its vertical middle, so both
        ' points fall on the ring.
        Dim y As Integer = g.Top + g.Height \ 2
        Return {New Point(g.Left + 2, y), New Point(g.Left + g.Width - 2, y)}
    End Function

    Private Shared Function IsBlue(c As Color) As Boolean
        ' Loose thresholds instead of exact colours keep the test independent of the exact shade
        ' drawn.
        Return c.B > 200 AndAlso c.R < 80 AndAlso c.G < 80
    End Function

    Private Shared Function IsLightGrey(c As Color) As Boolean
        ' Red must lie between 180 and 240, with blue within 20 of it; green is not checked, and
        ' pure white fails the upper bound.
        Return c.R > 180 AndAlso Math.Abs(CInt(c.R) - c.B) < 20 AndAlso c.R < 240
    End Function

    <Fact>
    Public Sub ShowsZoneGainDialMuteAndSourceIcon()
        Dim w As Widget = Place(ExistingZone())
        w.ZoneSrcType = Widget.eSourceType.BGM
        Dim dial As Point() = DialPoints(w)

        ' Gain -30 in -60..0 lights half the sweep: the left of the ring is blue, the right grey.
        Dim b As Bitmap = Render(w)
        ' The rendering is saved to the temp folder for inspection only; nothing reads it back.
        b.Save(IO.Path.Combine(IO.Path.GetTempPath(), "ZoneWidget2.png"))
        Assert.True(IsBlue(b.GetPixel(dial(0).X, dial(0).Y)))
        Assert.True(IsLightGrey(b.GetPixel(dial(1).X, dial(1).Y)))
        ' With the BGM source type, the icon shape has a background image; with type None it has
        ' none, as checked below.
        Assert.NotNull(Part(w, "rectSrcIcon").BackgroundImage)

        ' A gain past the maximum stops at it and lights the whole sweep.
        w.ZoneGain = 20
        ' The setter clamps to ZoneGainMax, so 20 reads back as 0 and AtMax is True.
        Assert.Equal(0, CInt(w.ZoneGain))
        Assert.True(w.AtMax)
        b = Render(w)
        Assert.True(IsBlue(b.GetPixel(dial(1).X, dial(1).Y)))

        ' Muted, nothing is lit.
        w.ZoneMute = True
        b = Render(w)
        Assert.True(IsLightGrey(b.GetPixel(dial(0).X, dial(0).Y)))

        w.ZoneSrcType = Widget.eSourceType.None
        Assert.Null(Part(w, "rectSrcIcon").BackgroundImage)

        ' A range wider than 127 (-128..0) lights its lower half, and a source that is no number draws
        ' no number.
        w.ZoneMute = False
        ' The range -128..0 is 128 wide and -64 is its midpoint, so the left of the ring lights
        ' and the right stays grey, as it did with -30 in -60..0.
        w.ZoneGainMin = -128
        w.ZoneGain = -64
        w.ZoneSrc = "CD"
        b = Render(w)
        Assert.True(IsBlue(b.GetPixel(dial(0).X, dial(0).Y)))
        Assert.True(IsLightGrey(b.GetPixel(dial(1).X, dial(1).Y)))
    End Sub

    <Theory>
    <InlineData(False, False, False, "White")>
    <InlineData(False, False, True, "FLT")>
    <InlineData(False, True, True, "EMG")>
    <InlineData(True, True, True, "DIS")>
    Public Sub LowerHalfShowsDisEmgFltColourInThatOrder(dis As Boolean, emg As Boolean, flt As Boolean, expected As String)
        Dim w As Widget = Place(ExistingZone())
        ' The cases show the precedence: DIS over EMG and FLT, and EMG over FLT.
        w.ZoneDIS = dis
        w.ZoneEMG = emg
        w.ZoneFLT = flt
        ' The expected names map to the widget's own default colours, so no RGB value is written
        ' into the test.
        Dim colours As New Dictionary(Of String, Color) From {
            {"White", w.DEFAULT_BACK_COLOR}, {"FLT", w.DEFAULT_FLT_BACK_COLOR},
            {"EMG", w.DEFAULT_EMG_BACK_COLOR}, {"DIS", w.DEFAULT_DIS_BACK_COLOR}}
        Dim p As Point = StatusPoint(w)
        ' Colours are compared as ARGB integers, because Color equality also compares how a colour
        ' was named.
        Assert.Equal(colours(expected).ToArgb(), Render(w).GetPixel(p.X, p.Y).ToArgb())
    End Sub

    Public Shared ReadOnly Property MissingZones As IEnumerable(Of Object())
        Get
            ' One case for a new widget (False) and one for a widget rebuilt through serialisation
            ' (True).
            Return {New Object() {False}, New Object() {True}}
        End Get
    End Property

    ' A zone the system does not have is grey all over, with its source box and dial hidden, whether
    ' the widget is new or restored from a saved map.
    <Theory>
    <MemberData(NameOf(MissingZones))>
    Public Sub MissingZoneShowsGrey(restored As Boolean)
        ' Only ZoneId is set and Exists never is; the test expects this to draw the missing-zone
        ' look.
        Dim w As New Widget With {.ZoneId = 42}
        If restored Then
            ' The widget is serialised into a SerializationInfo by hand and rebuilt through the
            ' serialisation constructor, the same pair of calls the DataContractSerializer makes.
            Dim info As New SerializationInfo(GetType(Widget), New FormatterConverter())
            w.GetObjectData(info, New StreamingContext())
            w = New Widget(info, New StreamingContext())
        End If
        Place(w)
        Dim grey As Integer = CType(w.DEFAULT_ORPHAN_BACK_COLOR, Color).ToArgb()
        Dim b As Bitmap = Render(w)
        Dim name As Shape = Part(w, "rectName"), srcId As Shape = Part(w, "rectSrcId")
        ' The name bar, the source id box and the lower half must each be exactly the orphan grey.
        Assert.Equal(grey, b.GetPixel(name.Left + 5, name.Top + name.Height \ 2).ToArgb())
        Assert.Equal(grey, b.GetPixel(srcId.Left, srcId.Top + srcId.Height \ 2).ToArgb())
        Dim p As Point = StatusPoint(w)
        Assert.Equal(grey, b.GetPixel(p.X, p.Y).ToArgb())
        Assert.False(Part(w, "rectGain").Visible)
    End Sub

    <Fact>
    Public Sub SelectionDrawsFrameAndNameBarInSelectionColour()
        Dim w As Widget = Place(ExistingZone())
        w.ZoneName = "A"
        w.SelectionColor = Color.Orange
        Dim name As Shape = Part(w, "rectName")
        ' The frame point is two pixels in from the left edge at mid-height; the bar point lies
        ' inside the name bar.
        Dim frame As New Point(2, w.Height \ 2), bar As New Point(name.Left + 6, name.Top + name.Height \ 2)

        w.Selected = True
        Dim b As Bitmap = Render(w)
        Assert.Equal(Color.Orange.ToArgb(), b.GetPixel(frame.X, frame.Y).ToArgb())
        Assert.Equal(Color.Orange.ToArgb(), b.GetPixel(bar.X, bar.Y).ToArgb())

        w.Selected = False
        b = Render(w)
        Assert.NotEqual(Color.Orange.ToArgb(), b.GetPixel(frame.X, frame.Y).ToArgb())
        Assert.NotEqual(Color.Orange.ToArgb(), b.GetPixel(bar.X, bar.Y).ToArgb())
    End Sub

    <Fact>
    Public Sub ContextMenuSetsSizeOnlyInConfigMode()
        Dim w As Widget = Place(ExistingZone())
        Dim normal As Size = w.Size, gain As Size = Part(w, "rectGain").Size
        Dim menu As ContextMenuStrip = w.ContextMenuStrip

        menu.Show(w, New Point(5, 5))
        ' Outside config mode the menu does not open, so Visible stays False.
        Assert.False(menu.Visible)

        w.ConfigMode = True
        menu.Show(w, New Point(5, 5))
        Assert.True(menu.Visible)
        ' Menu items 0, 1 and 2 set zoom 0.75, 1.0 and 1.5, and the widget size scales from its
        ' size at 1.0 with CInt rounding; a width of 100 becomes 75 or 150.
        menu.Items(0).PerformClick()
        Assert.Equal(0.75F, w.Zoom)
        Assert.Equal(New Size(CInt(normal.Width * 0.75), CInt(normal.Height * 0.75)), w.Size)

        menu.Items(2).PerformClick()
        Assert.Equal(1.5F, w.Zoom)
        Assert.Equal(New Size(CInt(normal.Width * 1.5), CInt(normal.Height * 1.5)), w.Size)
        ' The dial's size is scaled with Math.Ceiling instead: a width of 33 times 1.5 gives 49.5,
        ' which becomes 50.
        Assert.Equal(New Size(CInt(Math.Ceiling(gain.Width * 1.5)), CInt(Math.Ceiling(gain.Height * 1.5))), Part(w, "rectGain").Size)

        menu.Items(1).PerformClick()
        Assert.Equal(1.0F, w.Zoom)
        ' Going back to 1.0 gives exactly the original size, so scaling is not cumulative.
        Assert.Equal(normal, w.Size)
        menu.Close()
    End Sub

    ' frmSystemZoneMaps stores widgets in the layout with a DataContractSerializer, which calls
    ' GetObjectData and restores them through the serialisation constructor.
    <Fact>
    Public Sub SerialisationRoundTripsIdPositionModeAndZoom()
        Dim w As New Widget With {.ZoneId = 42, .Location = New Point(33, 44), .WidgetMode = Widget.eZoneWidgetMode.MIN, .Zoom = 0.75F}
        ' The enum is passed as a known type so the serializer can write and read WidgetMode.
        Dim serializer As New DataContractSerializer(GetType(Widget), {GetType(Widget.eZoneWidgetMode)})
        Dim stream As New IO.MemoryStream()
        serializer.WriteObject(stream, w)
        ' The stream is rewound so ReadObject reads from the start.
        stream.Position = 0

        Dim r As Widget = DirectCast(serializer.ReadObject(stream), Widget)
        Assert.Equal(42US, r.ZoneId)
        Assert.Equal(New Point(33, 44), r.Location)
        Assert.Equal(Widget.eZoneWidgetMode.MIN, r.WidgetMode)
        Assert.Equal(0.75F, r.Zoom)
        Assert.Equal(w.Size, r.Size)
    End Sub

    <Fact>
    Public Sub PositionCorrectionKeepsWidgetInsideParent()
        Dim map As New Panel With {.Size = New Size(200, 150)}
        _form.Controls.Add(map)
        Dim w As New Widget
        map.Controls.Add(w)
        _form.Show()

        w.Location = New Point(180, 130)
        w.pPositionCorrection()
        ' At (180, 130) the widget crosses the right and bottom edges of the 200 by 150 panel, and
        ' the correction moves it so its far edges meet the panel's.
        Assert.Equal(New Point(200 - w.Width, 150 - w.Height), w.Location)

        w.Location = New Point(-5, -8)
        ' Negative coordinates are clamped to (0, 0).
        w.pPositionCorrection()
        Assert.Equal(Point.Empty, w.Location)

        ' Growing to Large near the edge pulls the widget back in.
        w.Location = New Point(60, 60)
        ' Setting Zoom alone runs the correction, without an explicit call to pPositionCorrection.
        w.Zoom = 1.5F
        Assert.Equal(New Point(200 - w.Width, 150 - w.Height), w.Location)
    End Sub

End Class
