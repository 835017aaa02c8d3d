Imports System
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Drawing.Drawing2D
Imports System.Linq
Imports ZoneWidget2

''' <summary>
''' ZoneMap: user control to draw a graphic map of all system zones as UI objects, with fancy features:
''' - background image
''' - multi-selection
''' </summary>
<Serializable()> _
<System.Reflection.Obfuscation(Exclude:=False, Feature:="-rename")> _
Public Class frmZoneMap
    Implements ISerializable
    'BLINK CONSTANTS
    Private Const cZONE_BLINK_LAPSE As Integer = 100
    ''' <summary>
    ''' cZONE_BLINK_LAPSE is the Thread.Sleep pause in milliseconds between blink steps and
    ''' cZONE_BLINK_REPS the number of on/off cycles; with 100 and 1, pSelectedZonesBlink blocks the
    ''' calling thread for about 300 ms.
    ''' </summary>
    Private Const cZONE_BLINK_REPS As Integer = 1
    ''' <summary>
    ''' Passed as the JPEG Encoder.Quality value when the background image is serialized; declared
    ''' Long so the EncoderParameter(Encoder, Long) overload is used.
    ''' </summary>
    Public Const DEFAULT_JPEG_QUALITY As Long = 100
    'MAP CONSTANTS
    Public Const cMIN_MAP_WIDTH As Integer = 400
    ''' <summary>
    ''' Map size limits in pixels, enforced by the mapWidth and mapHeight setters; the serialization
    ''' constructor assigns the fields directly and so does not apply them.
    ''' </summary>
    Public Const cMIN_MAP_HEIGHT As Integer = 300
    Public Const cMAX_MAP_WIDTH As Integer = 2000
    Public Const cMAX_MAP_HEIGHT As Integer = 2000
    ''' <summary>
    ''' Grid spacing in pixels; the MapGridSizeX and MapGridSizeY setters clamp to 2..100, so 150
    ''' becomes 100 and 0 becomes 2.
    ''' </summary>
    Public Const cDEFAULT_GRID_DISTANCE As Integer = 10
    Public Const cMIN_GRID_DISTANCE As Integer = 2
    Public Const cMAX_GRID_DISTANCE As Integer = 100
    Public Const cMIN_NAME_LENGTH As Integer = 1
    Public Const cMAX_NAME_LENGTH As Integer = 32
    'MAP VARIABLES
    Private _Zoom As Single = 1.0F
    ''' <summary>
    ''' The background source image; pDrawBackground renders it into a separate bitmap, so _img
    ''' itself is never assigned to the panel.
    ''' </summary>
    Private _img As Bitmap = Nothing
    ''' <summary>
    ''' Placement used by pDrawBackground: 0 top-left at natural size, 1 tiled, 2 centred, 3
    ''' stretched, 4 scaled to fit keeping the aspect ratio; any other value draws no image.
    ''' </summary>
    Private _imgMode As Integer = 0
    Private _mapWidth As Integer = cMIN_MAP_WIDTH
    Private _mapHeight As Integer = cMIN_MAP_HEIGHT
    Private _mapWidthOld As Integer = cMIN_MAP_WIDTH
    Private _mapHeightOld As Integer = cMIN_MAP_HEIGHT
    Private _zoneMapBackColor As Color = Color.White
    ''' <summary>
    ''' When True, widget positions and the drag limits are floored to the grid; this is independent
    ''' of whether the grid is drawn.
    ''' </summary>
    Private _zoneMapGridSnapEnabled As Boolean = False
    Private _zoneMapGridVisible As Boolean = False
    Private _zoneMapGridColor As Color = Color.Black
    Private _zoneMapGridOnlyDots As Boolean = True
    Private _zoneMapGridSizeX As Integer = cDEFAULT_GRID_DISTANCE
    Private _zoneMapGridSizeY As Integer = cDEFAULT_GRID_DISTANCE
    ''' <summary>
    ''' Largest X and Y the selection's bounding box may reach while dragged, computed by
    ''' pUpdateMaxGridCoords.
    ''' </summary>
    Private _zoneMapMaxGridCoordX As Integer
    Private _zoneMapMaxGridCoordY As Integer
    ''' <summary>
    ''' Rectangle-selection state: set by pSelectionRectangleInit, read by the mouse-move and
    ''' mouse-up handlers of both the panel and the widgets, cleared by pSelectionRectangleFinish.
    ''' </summary>
    Private dragSelection As Boolean
    Private dragSelectionAdd As Boolean
    Private dragSelectionStartX As Integer
    Private dragSelectionStartY As Integer
    ''' <summary>
    ''' Panning state; the start point is in this control's client coordinates and is reset after
    ''' every move so each move applies only the new delta.
    ''' </summary>
    Private backDragging As Boolean
    Private backDragStartX As Integer
    Private backDragStartY As Integer
    ''' <summary>
    ''' The control tmrMapScrolling keeps scrolled into view: the pressed widget during a widget
    ''' drag, or lblScrollDummy, which follows the cursor, during a rectangle selection.
    ''' </summary>
    Private oDraggingObject As Object
    ''' <summary>
    ''' Becomes True only on tmrStartWzDrag's tick in config mode, so a short press and release
    ''' never moves widgets.
    ''' </summary>
    Private wzDragging As Boolean
    Private wzDragStartX As Integer
    Private wzDragStartY As Integer
    ''' <summary>
    ''' wzSelected is set when a mouse-down selected a widget and wzMoved when a drag moved one;
    ''' hWzMouseClick skips its own selection change if either is set and then clears both.
    ''' </summary>
    Private wzSelected As Boolean = False
    Private wzMoved As Boolean = False
    ''' <summary>
    ''' Keys of the selected zones in the same four-digit form as Zones, stored as both key and
    ''' value; it is passed as is with evSelectZones, so handlers see the live list.
    ''' </summary>
    Private _selectedZones As SortedList
    ''' <summary>
    ''' Bounding box of the selected widgets, filled by pGetSelectedWzLimits at drag start and
    ''' shifted by each applied drag delta.
    ''' </summary>
    Private _selectedZonesMinX As Integer
    Private _selectedZonesMaxX As Integer
    Private _selectedZonesMinY As Integer
    Private _selectedZonesMaxY As Integer
    ''' <summary>
    ''' Gates widget dragging, the map configuration menu and the map size status text.
    ''' </summary>
    Private _configMode As Boolean = False
    ''' <summary>
    ''' Keyed by the zone id formatted as four digits, for example 7 as "0007"; being a
    ''' SortedDictionary, its Values come in key order.
    ''' </summary>
    Public Zones As New SortedDictionary(Of String, ZoneWidget2.ZoneWidget2)
    ''' <summary>
    ''' Raised with the live _selectedZones list after selections made by the user or by the public
    ''' select methods that report them.
    ''' </summary>
    Public Event evSelectZones(ByVal zoneIds As SortedList)
    Public Event evEditMapProperties(ByVal mapName As String)

    ''' <summary>
    ''' Entry names in the SerializationInfo; GetObjectData and the serialization constructor must
    ''' use the same strings, and an entry that is not found falls back to a default on load, except
    ''' the zones entry.
    ''' </summary>
    Private Structure MapSrlzParams
        Public Const Zones As String = "zones"
        Public Const Image As String = "img"
        Public Const ImageMode As String = "imgmode"
        Public Const MapWidth As String = "mapwidth"
        Public Const MapHeight As String = "mapheight"
        Public Const MapName As String = "mapName"
        Public Const BackColor As String = "backcolor"
        Public Const GridSizeX As String = "gridx"
        Public Const GridSizeY As String = "gridy"
        Public Const GridEnabled As String = "gridenabled"
        Public Const GridVisible As String = "gridvisible"
        Public Const GridDots As String = "griddots"
        Public Const GridColor As String = "gridcolor"
        Public Const Zoom As String = "zoom"
    End Structure

    ''' <summary>
    ''' Clamped to cMIN_MAP_WIDTH..cMAX_MAP_WIDTH, so 2500 is stored as 2000 and 100 as 400; only a
    ''' real change resizes the panel, recomputes the grid limit, redraws the background and updates
    ''' the status.
    ''' </summary>
    Public Property mapWidth() As Integer
        Get
            Return _mapWidth
        End Get
        Set(ByVal value As Integer)
            If value > cMAX_MAP_WIDTH Then
                value = cMAX_MAP_WIDTH
            ElseIf value < cMIN_MAP_WIDTH Then
                value = cMIN_MAP_WIDTH
            End If
            If _mapWidth <> value Then
                _mapWidth = value
                ' The outer width is set first; ClientSize then makes the inner area exactly the
                ' map size whatever the border takes.
                pnlMap.Width = _mapWidth + 2
                pnlMap.ClientSize = New Size(_mapWidth, _mapHeight)
                pUpdateMaxGridCoords()
                pDrawBackground()
                pUpdateStatusMapSize()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same clamping and side effects as mapWidth, vertically: 50 becomes 300 and 3000 becomes
    ''' 2000.
    ''' </summary>
    Public Property mapHeight() As Integer
        Get
            Return _mapHeight
        End Get
        Set(ByVal value As Integer)
            If value > cMAX_MAP_HEIGHT Then
                value = cMAX_MAP_HEIGHT
            ElseIf value < cMIN_MAP_HEIGHT Then
                value = cMIN_MAP_HEIGHT
            End If
            If _mapHeight <> value Then
                _mapHeight = value
                pnlMap.Height = _mapHeight + 2
                pnlMap.ClientSize = New Size(_mapWidth, _mapHeight)
                pUpdateMaxGridCoords()
                pDrawBackground()
                pUpdateStatusMapSize()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The drag limit is recomputed because pSnapCoordsToGrid snaps only while this is on.
    ''' </summary>
    Public Property MapGridEnabled() As Boolean
        Get
            Return _zoneMapGridSnapEnabled
        End Get
        Set(ByVal value As Boolean)
            If _zoneMapGridSnapEnabled <> value Then
                _zoneMapGridSnapEnabled = value
                pUpdateMaxGridCoords()
                pDrawBackground()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Redraws on every assignment, even when the value does not change.
    ''' </summary>
    Public Property MapGridVisible() As Boolean
        Get
            Return _zoneMapGridVisible
        End Get
        Set(ByVal value As Boolean)
            _zoneMapGridVisible = value
            pDrawBackground()
        End Set
    End Property

    ''' <summary>
    ''' Clamped to cMIN_GRID_DISTANCE..cMAX_GRID_DISTANCE, so a step of 0 set through here never
    ''' reaches the drawing loops or the divisions in pSnapCoordsToGrid.
    ''' </summary>
    Public Property MapGridSizeX() As Integer
        Get
            Return _zoneMapGridSizeX
        End Get
        Set(ByVal value As Integer)
            If value < cMIN_GRID_DISTANCE Then
                value = cMIN_GRID_DISTANCE
            ElseIf value > cMAX_GRID_DISTANCE Then
                value = cMAX_GRID_DISTANCE
            End If
            If _zoneMapGridSizeX <> value Then
                _zoneMapGridSizeX = value
                pUpdateMaxGridCoords()
                pDrawBackground()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same rules as MapGridSizeX for the vertical spacing.
    ''' </summary>
    Public Property MapGridSizeY() As Integer
        Get
            Return _zoneMapGridSizeY
        End Get
        Set(ByVal value As Integer)
            If value < cMIN_GRID_DISTANCE Then
                value = cMIN_GRID_DISTANCE
            ElseIf value > cMAX_GRID_DISTANCE Then
                value = cMAX_GRID_DISTANCE
            End If
            If _zoneMapGridSizeY <> value Then
                _zoneMapGridSizeY = value
                pUpdateMaxGridCoords()
                pDrawBackground()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The caller's bitmap is kept by reference and drawn on each redraw, so it must stay
    ''' undisposed while set; the image menu handlers dispose it when replacing or removing it.
    ''' </summary>
    Public Property MapImage() As Bitmap
        Get
            Return _img
        End Get
        Set(ByVal value As Bitmap)
            _img = value
            pDrawBackground()
        End Set
    End Property

    ''' <summary>
    ''' Values 0 to 4 are drawn by pDrawBackground; other values are stored but leave the image out.
    ''' </summary>
    Public Property MapImageMode() As Integer
        Get
            Return _imgMode
        End Get
        Set(ByVal value As Integer)
            If _imgMode <> value Then
                _imgMode = value
                pDrawBackground()
            End If
        End Set
    End Property

    Public Property MapBackColor() As Color
        Get
            Return _zoneMapBackColor
        End Get
        Set(ByVal value As Color)
            If _zoneMapBackColor <> value Then
                _zoneMapBackColor = value
                pDrawBackground()
            End If
        End Set
    End Property

    Public Property MapGridColor() As Color
        Get
            Return _zoneMapGridColor
        End Get
        Set(ByVal value As Color)
            If _zoneMapGridColor <> value Then
                _zoneMapGridColor = value
                pDrawBackground()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Declared without a type, so the value is an Object and compared late-bound; True draws the
    ''' grid as dots, False as lines.
    ''' </summary>
    Public Property MapGridOnlyDots()
        Get
            Return _zoneMapGridOnlyDots
        End Get
        Set(ByVal value)
            If _zoneMapGridOnlyDots <> value Then
                _zoneMapGridOnlyDots = value
                pDrawBackground()
            End If
        End Set
    End Property

    Public ReadOnly Property SelectedZonesCount() As Integer
        Get
            If _selectedZones Is Nothing Then
                Return 0
            Else
                Return _selectedZones.Count
            End If
        End Get
    End Property

    ''' <summary>
    ''' Each assignment scales pnlMap and its child controls through Control.Scale and redraws the
    ''' background at map size times the zoom; the value is not checked.
    ''' </summary>
    Public Property Zoom() As Single
        Get
            Return _Zoom
        End Get
        Set(ByVal value As Single)
            _Zoom = value
            pnlMap.Scale(New SizeF(_Zoom, _Zoom))
            pDrawBackground()
        End Set
    End Property

    ''' <summary>
    ''' Setting mapWidth and mapHeight to the values the fields already hold changes nothing in the
    ''' setters, so the panel sizes are set explicitly afterwards.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Double buffering reduces flicker while widgets are dragged and blinked over the
        ' background image.
        Me.DoubleBuffered = True
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)

        mapWidth = cMIN_MAP_WIDTH
        mapHeight = cMIN_MAP_HEIGHT
        pnlMap.ClientSize = New Size(cMIN_MAP_WIDTH, cMIN_MAP_HEIGHT)
        pnlMap.Size = New Size(cMIN_MAP_WIDTH + 2, cMIN_MAP_HEIGHT + 2)
        ' The selection list must exist before the status updates and the click handlers read its
        ' Count.
        _selectedZones = New SortedList
        pUpdateMaxGridCoords()
        pUpdateStatusAll()
        pDrawBackground()
        ' Runs last, so a new map starts with blank status labels until the next status update.
        pCleanStatusLabels()
    End Sub

    '*************SERIALIZE MAP AND UPDATE FROM LOADED MAP (INITIALIZE)************
    Public Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
        'map properties
        Dim widgets() As ZoneWidget2.ZoneWidget2 = Zones.Values.ToArray
        ' The widgets are stored as one array, so ZoneWidget2 must itself be serializable for the
        ' formatter to write it.
        info.AddValue(MapSrlzParams.Zones, widgets, widgets.GetType())
        ' Without an image an empty string is written, which the loading constructor recognises
        ' and skips.
        Dim base64Img As String = String.Empty
        If _img IsNot Nothing Then
            ' Stored as JPEG at DEFAULT_JPEG_QUALITY; that format keeps no transparency from the
            ' original image.
            base64Img = fsImageToBase64(_img, Imaging.ImageFormat.Jpeg)
        End If
        info.AddValue(MapSrlzParams.Image, base64Img, GetType(String))
        info.AddValue(MapSrlzParams.MapWidth, _mapWidth, GetType(Integer))
        info.AddValue(MapSrlzParams.MapHeight, _mapHeight, GetType(Integer))
        ' The control's Text is saved as the map name; it is also what evEditMapProperties
        ' reports.
        info.AddValue(MapSrlzParams.MapName, Text, GetType(String))
        'map zoom
        info.AddValue(MapSrlzParams.Zoom, _Zoom, GetType(Single))
        'background image positioning property
        info.AddValue(MapSrlzParams.ImageMode, _imgMode, GetType(Integer))
        'background color
        info.AddValue(MapSrlzParams.BackColor, _zoneMapBackColor.ToArgb, GetType(Integer))
        'grid properties
        info.AddValue(MapSrlzParams.GridSizeX, _zoneMapGridSizeX, GetType(Integer))
        info.AddValue(MapSrlzParams.GridSizeY, _zoneMapGridSizeY, GetType(Integer))
        info.AddValue(MapSrlzParams.GridEnabled, _zoneMapGridSnapEnabled, GetType(Boolean))
        info.AddValue(MapSrlzParams.GridVisible, _zoneMapGridVisible, GetType(Boolean))
        info.AddValue(MapSrlzParams.GridDots, _zoneMapGridOnlyDots, GetType(Boolean))
        ' Colours are stored as 32-bit ARGB integers and rebuilt with Color.FromArgb, so their
        ' alpha is kept.
        info.AddValue(MapSrlzParams.GridColor, _zoneMapGridColor.ToArgb, GetType(Integer))
    End Sub

    ''' <summary>
    ''' Rebuilds a map written by GetObjectData. Each entry except the zones is read in its own Try,
    ''' so a missing or mistyped entry only resets that setting, and the fallbacks for grid colour,
    ''' dots and spacing differ from the field initialisers.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New()
        InitializeComponent()

        ' Cleared first; pUpdateStatusAll at the end writes the labels again.
        pCleanStatusLabels()

        Me.DoubleBuffered = True
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)

        ' Fields are assigned directly rather than through the properties, so no redraw runs
        ' before all settings are read and the loaded size is not clamped.
        _mapWidth = cMIN_MAP_WIDTH
        _mapHeight = cMIN_MAP_HEIGHT
        'map properties zoom
        Try
            ' Only pDrawBackground uses the loaded zoom here; pnlMap is not scaled as the Zoom
            ' setter would do.
            _Zoom = CSng(info.GetValue(MapSrlzParams.Zoom, GetType(Single)))
        Catch ex As Exception
            _Zoom = 1.0F
        End Try
        'map width
        Try
            _mapWidth = CInt(info.GetValue(MapSrlzParams.MapWidth, GetType(Integer)))
        Catch ex As Exception
            _mapWidth = cMIN_MAP_WIDTH
        End Try
        'map height
        Try
            _mapHeight = CInt(info.GetValue(MapSrlzParams.MapHeight, GetType(Integer)))
        Catch ex As Exception
            _mapHeight = cMIN_MAP_HEIGHT
        End Try
        'define size
        pnlMap.ClientSize = New Size(_mapWidth, _mapHeight)
        ' Sized from the loaded dimensions as in the default constructor, two pixels larger than
        ' the client area.
        pnlMap.Size = New Size(_mapWidth + 2, _mapHeight + 2)
        'background image
        Try
            ' A value that is not valid base64 or not an image is ignored, and the map loads
            ' without a background image.
            Dim base64String As String = CStr(info.GetValue(MapSrlzParams.Image, GetType(String)))
            If base64String <> String.Empty Then
                _img = fiBase64ToImage(base64String)
            End If
        Catch ex As Exception
        End Try
        'map name
        Try
            ' If the entry is missing, Text keeps what InitializeComponent set.
            Text = CStr(info.GetValue(MapSrlzParams.MapName, GetType(String)))
        Catch ex As Exception
        End Try
        'background image positioning property
        Try
            _imgMode = CInt(info.GetValue(MapSrlzParams.ImageMode, GetType(Integer)))
        Catch ex As Exception
            _imgMode = 0
        End Try
        'background color
        Try
            _zoneMapBackColor = Color.FromArgb(CInt(info.GetValue(MapSrlzParams.BackColor, GetType(Integer))))
        Catch ex As Exception
            _zoneMapBackColor = Color.White
        End Try
        'grid color
        Try
            _zoneMapGridColor = Color.FromArgb(CInt(info.GetValue(MapSrlzParams.GridColor, GetType(Integer))))
        Catch ex As Exception
            ' A missing grid colour falls back to black at alpha 64, not the opaque black of a new
            ' map.
            _zoneMapGridColor = Color.FromArgb(64, Color.Black)
        End Try
        'grid enabled
        Try
            _zoneMapGridSnapEnabled = CBool(info.GetValue(MapSrlzParams.GridEnabled, GetType(Boolean)))
        Catch ex As Exception
            _zoneMapGridSnapEnabled = False
        End Try
        'grid visible
        Try
            _zoneMapGridVisible = CBool(info.GetValue(MapSrlzParams.GridVisible, GetType(Boolean)))
        Catch ex As Exception
            _zoneMapGridVisible = False
        End Try
        'grid only dots
        Try
            _zoneMapGridOnlyDots = CBool(info.GetValue(MapSrlzParams.GridDots, GetType(Boolean)))
        Catch ex As Exception
            _zoneMapGridOnlyDots = False
        End Try
        'grid dist. X
        Try
            _zoneMapGridSizeX = CInt(info.GetValue(MapSrlzParams.GridSizeX, GetType(Integer)))
        Catch ex As Exception
            ' The fallback spacing is the 2 px minimum, unlike the 10 px of a new map.
            _zoneMapGridSizeX = 2
        End Try
        'grid dist. Y
        Try
            _zoneMapGridSizeY = CInt(info.GetValue(MapSrlzParams.GridSizeY, GetType(Integer)))
        Catch ex As Exception
            _zoneMapGridSizeY = 2
        End Try
        ' Read outside any Try, so a missing zones entry makes the whole load fail; the value is
        ' then used late-bound as an array of widgets.
        Dim zonesRead As Object = info.GetValue(MapSrlzParams.Zones, GetType(Object))
        If zonesRead IsNot Nothing Then
            ' Each widget is parented to the panel, registered under its four-digit key, hooked to
            ' the same mouse handlers pAddZones hooks and given the bordered menu renderer; a
            ' repeated zone id in the array makes Zones.Add throw.
            For i As Integer = 0 To zonesRead.length - 1
                pnlMap.Controls.Add(zonesRead(i))
                Zones.Add(String.Format("{0:0000}", zonesRead(i).zoneid), zonesRead(i))
                Dim wz As ZoneWidget2.ZoneWidget2 = zonesRead(i)
                AddHandler wz.MouseDown, AddressOf hWzStartDrag
                AddHandler wz.MouseMove, AddressOf hWzWhileDragging
                AddHandler wz.MouseUp, AddressOf hWzEndDrag
                AddHandler wz.MouseClick, AddressOf hWzMouseClick
                Dim rndr As New CustomMenuStripRenderer(New clsDefaultColorScheme)
                rndr.bDrawBorder = True
                wz.pMenuRenderer(rndr)
            Next
        End If
        ' The selection always starts empty after loading.
        _selectedZones = New SortedList
        pUpdateMaxGridCoords()
        pUpdateStatusAll()
        pDrawBackground()
    End Sub

    ''' <summary>
    ''' Selects zones by their source number, then raises evSelectZones, refreshes the count and
    ''' blinks the selection; with no zones it does nothing at all.
    ''' </summary>
    Public Sub pSelectZonesWithSource(ByVal srcIds() As Byte)
        If Zones IsNot Nothing AndAlso Zones.Count > 0 Then
            ' An empty srcIds selects zones whose source is 0; otherwise zones whose source is in
            ' srcIds are selected and every other existing zone is deselected. Zones whose ZoneSrc
            ' does not parse as a Byte are skipped, and zones that do not exist are deselected.
            Dim noSrcMode As Boolean = srcIds.Length = 0
            Dim sel As Boolean = False
            _selectedZones.Clear()
            For i As Integer = 0 To Zones.Count - 1
                If Zones.Values(i).Exists Then
                    Dim srcId As Byte
                    ' ZoneSrc is text: "12" parses to 12, while "" or "300" fail, and that zone's
                    ' Selected flag is left as it was.
                    Dim srcParsed As Boolean = Byte.TryParse(Zones.Values(i).ZoneSrc, srcId)
                    If srcParsed Then
                        ' Array.IndexOf on an empty srcIds never matches, so in that mode a zone
                        ' with source 5 reaches the Else branch and is deselected.
                        If noSrcMode AndAlso srcId = 0 Then
                            sel = True
                        ElseIf Array.IndexOf(srcIds, srcId) >= 0 Then
                            sel = True
                        Else
                            sel = False
                        End If
                        If sel Then
                            Dim zoneStrKey As String = String.Format("{0:0000}", Zones.Values(i).ZoneId)
                            Zones.Values(i).Selected = True
                            _selectedZones.Add(zoneStrKey, zoneStrKey)
                        Else
                            Zones.Values(i).Selected = False
                        End If
                    End If
                Else
                    Zones.Values(i).Selected = False
                End If
            Next
            RaiseEvent evSelectZones(_selectedZones)
            pUpdateStatusSelectedZonesCount()
            pSelectedZonesBlink()
        End If
    End Sub

    ''' <summary>
    ''' Hides the selected widgets, shows and hides them cZONE_BLINK_REPS times, then shows them
    ''' again, sleeping cZONE_BLINK_LAPSE between steps on the calling thread; pnlMap.Update
    ''' repaints at once because no messages are processed while sleeping. Every key in the
    ''' selection must be present in Zones.
    ''' </summary>
    Public Sub pSelectedZonesBlink()
        If _selectedZones.Count > 0 Then
            ' Blink 1 time the map zones that have been touched by the last trigger
            Dim zoneStrKey As String

            ' Set off all zones
            For Each zoneStrKey In _selectedZones.Keys
                Zones(zoneStrKey).Visible = False
            Next
            pnlMap.Update()

            For i As Integer = 1 To cZONE_BLINK_REPS
                ' On...
                Threading.Thread.Sleep(cZONE_BLINK_LAPSE)
                For Each zoneStrKey In _selectedZones.Keys
                    Zones(zoneStrKey).Visible = True
                Next
                pnlMap.Update()

                ' Off...
                Threading.Thread.Sleep(cZONE_BLINK_LAPSE)
                For Each zoneStrKey In _selectedZones.Keys
                    Zones(zoneStrKey).Visible = False
                Next
                pnlMap.Update()
            Next
            Threading.Thread.Sleep(cZONE_BLINK_LAPSE)

            ' Set ON all zones
            For Each zoneStrKey In _selectedZones.Keys
                Zones(zoneStrKey).Visible = True
            Next
            pnlMap.Update()
        End If
    End Sub

    ''' <summary>
    ''' Selects every zone, including those whose Exists is False, unlike pSelectZonesWithSource,
    ''' and does not blink.
    ''' </summary>
    Public Sub pSelectAllZones()
        If Zones IsNot Nothing AndAlso Zones.Count > 0 Then
            _selectedZones.Clear()
            For i As Integer = 0 To Zones.Count - 1
                Dim zoneStrKey As String = String.Format("{0:0000}", Zones.Values(i).ZoneId)
                Zones.Values(i).Selected = True
                _selectedZones.Add(zoneStrKey, zoneStrKey)
            Next
            RaiseEvent evSelectZones(_selectedZones)
            pUpdateStatusSelectedZonesCount()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing and raises no event when nothing is selected or there are no zones.
    ''' </summary>
    Public Sub pUnselectAllZones()
        If _selectedZones IsNot Nothing AndAlso _selectedZones.Count > 0 AndAlso _
            Zones IsNot Nothing AndAlso Zones.Count > 0 Then
            _selectedZones.Clear()
            For i As Integer = 0 To Zones.Count - 1
                Zones.Values(i).Selected = False
            Next
            RaiseEvent evSelectZones(_selectedZones)
            pUpdateStatusSelectedZonesCount()
        End If
    End Sub

    ''' <summary>
    ''' Creates widgets for the ids not yet on the map and makes exactly the given ids the
    ''' selection. New widgets are laid out left to right from the top-left corner, wrapping to a
    ''' new row when the next would pass the right edge; if a new row would pass the bottom edge the
    ''' position stays where it was, so later widgets stack. An id that already has a widget is only
    ''' selected and does not advance the layout.
    ''' </summary>
    Public Sub pAddZones(ByVal ids() As UInt16)
        If ids IsNot Nothing Then
            Dim locX As Integer = 0
            Dim locY As Integer = 0
            Dim wzOffsetX As Integer = 0
            Dim wzOffsetY As Integer = 0
            Dim numWidgetsToAdd As Integer = ids.Length
            If numWidgetsToAdd > 0 Then
                ' The added zones become the selection, so the zones selected before are unmarked.
                _selectedZones.Clear()
                For Each wzSelected As ZoneWidget2.ZoneWidget2 In Zones.Values
                    wzSelected.Selected = False
                Next
                ' Sorts the caller's array in place, so widgets are created in ascending id order.
                Array.Sort(ids)
            End If
            For i As Integer = 1 To numWidgetsToAdd
                Dim wzKey As String = String.Format("{0:0000}", ids(i - 1))
                If Zones.ContainsKey(wzKey) Then
                    Zones(wzKey).Selected = True
                    ' A second copy of the same id in ids finds its key already in _selectedZones,
                    ' and SortedList.Add throws ArgumentException.
                    _selectedZones.Add(wzKey, wzKey)
                    Continue For
                End If
                Dim wz As New ZoneWidget2.ZoneWidget2
                Dim rndr As New CustomMenuStripRenderer(New clsDefaultColorScheme)
                rndr.bDrawBorder = True
                wz.pMenuRenderer(rndr)
                wz.SelectionColor = Main.defaultSelectionColor
                wz.ZoneId = ids(i - 1)
                wz.Selected = True
                ' New widgets take the map's current config mode; pSetConfigMode updates only
                ' widgets already present.
                wz.ConfigMode = _configMode
                pnlMap.Controls.Add(wz)
                Zones.Add(wzKey, wz)
                _selectedZones.Add(wzKey, wzKey)
                wz.Top = locY
                wz.Left = locX
                wz.BringToFront()
                AddHandler wz.MouseDown, AddressOf hWzStartDrag
                AddHandler wz.MouseMove, AddressOf hWzWhileDragging
                AddHandler wz.MouseUp, AddressOf hWzEndDrag
                AddHandler wz.MouseClick, AddressOf hWzMouseClick
                'calculate next top-left corner coordinates where the widget will be located
                If i < numWidgetsToAdd Then
                    wzOffsetX = wz.Width - 1
                    wzOffsetY = wz.Height - 1
                    If _zoneMapGridSnapEnabled Then
                        wzOffsetX += _zoneMapGridSizeX
                        wzOffsetY += _zoneMapGridSizeY
                    End If
                    Dim nextLoc As New Point(locX, locY)
                    nextLoc.X += wzOffsetX
                    If nextLoc.X + wz.Width > _mapWidth Then
                        nextLoc.X = 0
                        nextLoc.Y += wzOffsetY
                        If nextLoc.Y + wz.Height > _mapHeight Then
                            ' No room below either, so the next widget reuses the previous
                            ' position.
                            nextLoc = New Point(locX, locY)
                        End If
                    End If
                    locX = nextLoc.X
                    locY = nextLoc.Y
                    pSnapCoordsToGrid(locX, locY)
                End If
            Next
            pUpdateStatusZoneCount()
            pUpdateStatusSelectedZonesCount()
        End If
    End Sub

    ''' <summary>
    ''' Removes either the selected zones or all zones; disposing a control also takes it out of its
    ''' parent's Controls, so the panel loses the widget as well.
    ''' </summary>
    Public Sub pRemoveZones(ByVal selected As Boolean)
        If selected Then
            If _selectedZones.Count > 0 Then
                For Each o As Object In _selectedZones.Keys
                    If Zones.ContainsKey(CStr(o)) Then
                        Zones(CStr(o)).Dispose()
                        Zones.Remove(CStr(o))
                    End If
                Next
            End If
            _selectedZones.Clear()
        Else
            For Each wz As ZoneWidget2.ZoneWidget2 In Zones.Values.ToList
                wz.Dispose()
            Next
            Zones.Clear()
        End If
        pUpdateStatusZoneCount()
        pUpdateStatusSelectedZonesCount()
    End Sub

    ''' <summary>
    ''' Applies sel to the listed ids, then rebuilds _selectedZones from every widget's Selected
    ''' flag; returns True if any widget ends up selected and False for Nothing. With sel True,
    ''' unlisted zones whose Exists is True are deselected; with sel False the unlisted zones keep
    ''' their state. No evSelectZones is raised.
    ''' </summary>
    Public Function pZoneSelection(ByVal ids() As UInt16, ByVal sel As Boolean) As Boolean
        Dim anyZoneSelected As Boolean = False
        If ids Is Nothing Then
            Return False
        Else
            _selectedZones.Clear()
            For Each wz As ZoneWidget2.ZoneWidget2 In Zones.Values
                Dim wzKey As String = String.Format("{0:0000}", wz.ZoneId)
                If Array.IndexOf(ids, wz.ZoneId) >= 0 Then
                    If wz.Selected <> sel Then
                        wz.Selected = sel
                    End If
                ElseIf sel And wz.Exists Then
                    wz.Selected = False
                End If
                anyZoneSelected = anyZoneSelected Or wz.Selected
                If wz.Selected Then
                    _selectedZones.Add(wzKey, wzKey)
                    ' Selected widgets are brought to the front so they draw over unselected ones.
                    wz.BringToFront()
                End If
            Next
            pUpdateStatusSelectedZonesCount()
            Return anyZoneSelected
        End If
    End Function

    ''' <summary>
    ''' Works like the array version, but ids is matched with Collection.Contains, which looks up
    ''' keys, so the caller must add each entry with its four-digit key such as "0007"; here every
    ''' unlisted zone is deselected whatever sel is.
    ''' </summary>
    Public Function pZoneSelection(ByVal ids As Collection, ByVal sel As Boolean) As Boolean
        Dim anyZoneSelected As Boolean = False
        If ids Is Nothing Then
            Return False
        Else
            _selectedZones.Clear()
            For Each wz As ZoneWidget2.ZoneWidget2 In Zones.Values
                Dim wzKey As String = String.Format("{0:0000}", wz.ZoneId)
                If ids.Contains(wzKey) Then
                    If wz.Selected <> sel Then
                        wz.Selected = sel
                    End If
                Else
                    wz.Selected = False
                End If
                anyZoneSelected = anyZoneSelected Or wz.Selected
                If wz.Selected Then
                    _selectedZones.Add(wzKey, wzKey)
                    wz.BringToFront()
                End If
            Next
            pUpdateStatusSelectedZonesCount()
            Return anyZoneSelected
        End If
    End Function

    ''' <summary>
    ''' idStr must be a Zones key in four-digit form; an unknown key does nothing.
    ''' </summary>
    Public Sub pZoneSearch(ByVal idStr As String)
        If Zones.ContainsKey(idStr) Then
            pnlMapContainer.ScrollControlIntoView(Zones(idStr))
            Zones(idStr).pBlink()
        End If
    End Sub

    ''' <summary>
    ''' Switches editing on or off for the map and every widget; the menu is both disabled and
    ''' closed when leaving config mode, and the map size appears in the status bar only in config
    ''' mode. Layout is suspended so the widget updates are laid out once.
    ''' </summary>
    Public Sub pSetConfigMode(ByVal configMode As Boolean)
        Me.SuspendLayout()
        _configMode = configMode
        cmsMapConfig.Enabled = _configMode
        If Not _configMode Then
            cmsMapConfig.Close()
        End If
        If Zones IsNot Nothing Then
            For Each wz As ZoneWidget2.ZoneWidget2 In Zones.Values
                wz.ConfigMode = configMode
            Next
        End If
        pUpdateStatusAll()
        Me.ResumeLayout()
    End Sub

    Private Sub pCleanStatusLabels()
        lblStatusNumZones.Text = String.Empty
        lblStatusMapSize.Text = String.Empty
        lblStatusMapSelectedZones.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Add a Zone object on map
    ''' </summary>
    ''' <param name="id">Zone Id</param>
    Private Sub pAddZone(ByVal id As UInt16, Optional ByVal zwX As Integer = 0, Optional ByVal zwY As Integer = 0)
        ' Keys the widget with id.ToString(), for example 7 as "7", while the other methods look
        ' zones up by four-digit keys such as "0007". The new widget is not selected and gets no
        ' selection colour or config mode here.
        If Zones.ContainsKey(id.ToString()) = False Then
            Dim locX As Integer = zwX
            Dim locY As Integer = zwY
            Dim wz As New ZoneWidget2.ZoneWidget2
            Dim rndr As New CustomMenuStripRenderer(New clsDefaultColorScheme)
            rndr.bDrawBorder = True
            wz.pMenuRenderer(rndr)
            wz.ZoneId = id
            Zones.Add(id.ToString(), wz)
            pnlMap.Controls.Add(wz)
            wz.Top = locY
            wz.Left = locX
            AddHandler wz.MouseDown, AddressOf hWzStartDrag
            AddHandler wz.MouseMove, AddressOf hWzWhileDragging
            AddHandler wz.MouseUp, AddressOf hWzEndDrag
            AddHandler wz.MouseClick, AddressOf hWzMouseClick
            wz.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Encodes the image into a memory stream and returns it as base64; JPEG goes through the codec
    ''' with the quality parameter, other formats through the plain Save.
    ''' </summary>
    Private Function fsImageToBase64(ByVal image As Image, ByVal format As System.Drawing.Imaging.ImageFormat) As String
        Dim ms As New IO.MemoryStream()
        'Save the image to the memory stream using the format specified
        If format.Equals(Imaging.ImageFormat.Jpeg) Then
            Dim encoder = GetEncoder(Imaging.ImageFormat.Jpeg)
            Dim my_Encoder = System.Drawing.Imaging.Encoder.Quality
            Dim myEncoderParameters = New Imaging.EncoderParameters(1)
            Dim myEncoderParameter = New Imaging.EncoderParameter(my_Encoder, DEFAULT_JPEG_QUALITY)
            myEncoderParameters.Param(0) = myEncoderParameter
            image.Save(ms, encoder, myEncoderParameters)
        Else
            image.Save(ms, format)
        End If

        'Read image buffer in a base64 encoded string
        Dim base64String As String = Convert.ToBase64String(ms.ToArray)
        'Now we can close the memory stream
        ms.Close()
        Return base64String
    End Function

    ''' <summary>
    ''' Returns the codec from GetImageDecoders whose FormatID equals the format's Guid, or Nothing
    ''' when none matches.
    ''' </summary>
    Private Function GetEncoder(ByVal format As System.Drawing.Imaging.ImageFormat) As System.Drawing.Imaging.ImageCodecInfo
        Dim codecs As System.Drawing.Imaging.ImageCodecInfo() = System.Drawing.Imaging.ImageCodecInfo.GetImageDecoders()

        Dim codec As System.Drawing.Imaging.ImageCodecInfo
        For Each codec In codecs
            If codec.FormatID = format.Guid Then
                Return codec
            End If
        Next codec
        Return Nothing

    End Function

    ''' <summary>
    ''' Decodes base64 back into a Bitmap that does not depend on the stream; text that is not valid
    ''' base64 throws FormatException, which the loading constructor swallows.
    ''' </summary>
    Private Function fiBase64ToImage(ByVal base64String As String) As Image
        ' Convert base64 encoded string to byte array
        Dim imageBytes As Byte() = Convert.FromBase64String(base64String)
        ' Create memory stream to save byte array with image data
        Dim ms As New MemoryStream(imageBytes, 0, imageBytes.Length)
        ' Write byte[] to memory stream
        ms.Write(imageBytes, 0, imageBytes.Length)
        ' Convert memory stream to Image object; the image reads from the stream while it lives, so
        ' a copy is taken before the stream is closed
        Dim streamImage As Image = System.Drawing.Image.FromStream(ms, True)
        Dim image As Image = New Bitmap(streamImage)
        streamImage.Dispose()

        'Now we can close the memory stream
        ms.Close()
        Return image
    End Function

    ''' <summary>
    ''' The drag limit is the map size snapped down to the grid: 405 with a 10 px grid gives 400,
    ''' and with snapping off it stays 405.
    ''' </summary>
    Private Sub pUpdateMaxGridCoords()
        _zoneMapMaxGridCoordX = _mapWidth
        _zoneMapMaxGridCoordY = _mapHeight
        pSnapCoordsToGrid(_zoneMapMaxGridCoordX, _zoneMapMaxGridCoordY)
    End Sub

    ''' <summary>
    ''' Renders the whole background into a new bitmap of map size times zoom: fill with the back
    ''' colour, apply the zoom as a scale transform so everything after it is drawn in map pixels,
    ''' draw the image by _imgMode, draw the grid, then swap the result into pnlMap.
    ''' </summary>
    Private Sub pDrawBackground()
        Dim bg As New Bitmap(CInt(_mapWidth * _Zoom), CInt(_mapHeight * _Zoom))
        Dim g As Graphics = Graphics.FromImage(bg)
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.Clear(_zoneMapBackColor)
        g.ScaleTransform(_Zoom, _Zoom)
        If _img IsNot Nothing Then
            Select Case _imgMode
                Case 0
                    g.DrawImage(_img, 0, 0, _img.Width, _img.Height)
                Case 2
                    ' A 200 x 100 image on a 400 x 300 map lands at 200 - 100 = 100 and 150 - 50 =
                    ' 100; a larger image gets negative coordinates and is cropped on every side.
                    Dim ptX As Integer = (_mapWidth / 2) - (_img.Width / 2)
                    Dim ptY As Integer = (_mapHeight / 2) - (_img.Height / 2)
                    g.DrawImage(_img, ptX, ptY, _img.Width, _img.Height)
                Case 1
                    ' The texture brush repeats the image from the origin across the filled map
                    ' area.
                    Dim tb As New System.Drawing.TextureBrush(_img)
                    tb.WrapMode = WrapMode.Tile
                    g.FillRectangle(tb, 0, 0, _mapWidth, _mapHeight)
                    tb.Dispose()
                    tb = Nothing
                Case 3
                    g.DrawImage(_img, 0, 0, _mapWidth, _mapHeight)
                Case 4
                    Try
                        ' Fits the image while keeping its shape. Example: an 800 x 400 map (ratio
                        ' 2) with a 400 x 400 image (ratio 1) is relatively wider, so the image is
                        ' drawn 400 x 400 at X = 400 - 200 = 200, leaving bands left and right. A
                        ' relatively taller map scales the height instead and centres vertically.
                        ' Any exception only leaves the image out.
                        Dim ratio As Single = _mapWidth / _mapHeight
                        Dim ratioImg As Single = _img.Width / _img.Height
                        If ratio = ratioImg Then
                            g.DrawImage(_img, 0, 0, _mapWidth, _mapHeight)
                        ElseIf ratio > ratioImg Then
                            Dim scaledImgWidth As Integer = (_img.Width / _img.Height) * _mapHeight
                            g.DrawImage(_img, CInt(_mapWidth / 2) - CInt(scaledImgWidth / 2), 0, scaledImgWidth, _mapHeight)
                        Else
                            Dim scaledImgHeight As Integer = (_img.Height / _img.Width) * _mapWidth
                            g.DrawImage(_img, 0, CInt(_mapHeight / 2) - CInt(scaledImgHeight / 2), _mapWidth, scaledImgHeight)
                        End If
                    Catch ex As Exception
                    End Try
            End Select
        End If
        If _zoneMapGridVisible Then
            ' Lines stop at map size minus one so the last line stays inside the map; with a 10 px
            ' grid on a 400 px map the columns fall at 0, 10, ... 390.
            Dim p As New Pen(_zoneMapGridColor)
            Dim bgHeight As Integer = _mapHeight - 1
            Dim bgWidth As Integer = _mapWidth - 1
            If _zoneMapGridOnlyDots Then
                'draw grid as dots
                For y As Integer = 0 To bgHeight Step _zoneMapGridSizeY
                    For x As Integer = 0 To bgWidth Step _zoneMapGridSizeX
                        ' A line from y to y + 1 paints a two-pixel dot at each grid crossing.
                        g.DrawLine(p, x, y, x, y + 1)
                    Next
                Next
            Else
                'draw grid as lines (by default)
                'draw X lines
                For x As Integer = 0 To bgWidth Step _zoneMapGridSizeX
                    g.DrawLine(p, x, 0, x, bgHeight)
                Next
                'draw Y lines
                For y As Integer = 0 To bgHeight Step _zoneMapGridSizeY
                    g.DrawLine(p, 0, y, bgWidth, y)
                Next
            End If
            p.Dispose()
            p = Nothing
        End If
        g.Dispose()
        ' The new bitmap is assigned before the old one is disposed, so the panel never paints a
        ' disposed image.
        Dim oldBg As Image = pnlMap.BackgroundImage
        pnlMap.BackgroundImage = bg
        If oldBg IsNot Nothing Then oldBg.Dispose()
    End Sub

    ''' <summary>
    ''' A click on empty map clears the selection; clicks on widgets go to the widget handlers
    ''' instead.
    ''' </summary>
    Private Sub pnlMap_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pnlMap.MouseClick
        If _selectedZones.Count > 0 Then
            pUnselectAllZones()
        End If
    End Sub

    ''' <summary>
    ''' The left button alone starts panning; with Shift it starts an adding rectangle selection at
    ''' the panel point. Open tooltips are cleared on any press.
    ''' </summary>
    Private Sub hBackStartDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlMap.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left And Not My.Computer.Keyboard.ShiftKeyDown Then
            If Not backDragging Then
                ' AutoScrollPosition reads back as negative numbers, so it is negated and kept in
                ' AutoScrollOffset as the positive offset the move handler adjusts.
                pnlMapContainer.AutoScrollOffset = New Point(-pnlMapContainer.AutoScrollPosition.X, -pnlMapContainer.AutoScrollPosition.Y)
                ' Positions come from this control's coordinates, not from e, because e is
                ' relative to pnlMap, which itself moves while scrolling.
                backDragStartX = Me.PointToClient(MousePosition).X
                backDragStartY = Me.PointToClient(MousePosition).Y
                backDragging = True
                Me.Cursor = Cursors.SizeAll
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Left And My.Computer.Keyboard.ShiftKeyDown Then
            pSelectionRectangleInit(e.X, e.Y, True)
        End If
        ttZoneMap.RemoveAll()
    End Sub

    Private Sub hBackWhileDragging(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlMap.MouseMove
        If backDragging Then
            ' Start minus current: moving the mouse left gives a positive delta and a larger
            ' offset, so the content follows the cursor.
            Dim deltaX As Integer = backDragStartX - Me.PointToClient(MousePosition).X
            Dim deltaY As Integer = backDragStartY - Me.PointToClient(MousePosition).Y
            pnlMapContainer.AutoScrollOffset = New Point(pnlMapContainer.AutoScrollOffset.X + deltaX, pnlMapContainer.AutoScrollOffset.Y + deltaY)
            Dim newX As Integer = pnlMapContainer.AutoScrollOffset.X
            Dim newY As Integer = pnlMapContainer.AutoScrollOffset.Y
            ' Kept between 0 and map size minus visible size: a 400 px map in a 300 px wide view
            ' allows offsets 0 to 100.
            If newX < 0 Then
                newX = 0
            End If
            If newX > _mapWidth - pnlMapContainer.ClientSize.Width Then
                newX = _mapWidth - pnlMapContainer.ClientSize.Width
            End If
            If newY < 0 Then
                newY = 0
            End If
            If newY > _mapHeight - pnlMapContainer.ClientSize.Height Then
                newY = _mapHeight - pnlMapContainer.ClientSize.Height
            End If
            pnlMapContainer.AutoScrollOffset = New Point(newX, newY)
            ' Setting AutoScrollPosition takes positive values, unlike what it returns.
            pnlMapContainer.AutoScrollPosition = pnlMapContainer.AutoScrollOffset
            backDragStartX = Me.PointToClient(MousePosition).X
            backDragStartY = Me.PointToClient(MousePosition).Y
        ElseIf dragSelection Then
            pSelectionRectangleChange(e.X, e.Y)
        End If
    End Sub

    ''' <summary>
    ''' Mouse-up ends whichever of panning or rectangle selection is active.
    ''' </summary>
    Private Sub hBackEndDrag(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlMap.MouseUp
        If backDragging Then
            backDragging = False
            Me.Cursor = Cursors.Default
        ElseIf dragSelection Then
            pSelectionRectangleFinish()
        End If
    End Sub

    ''' <summary>
    ''' Draws the rectangle with a dash pattern that shifts one pixel per paint: wstep is Static, so
    ''' it survives between calls and cycles 1, 2, 3, 4, and the pattern always totals 10 px.
    ''' </summary>
    Private Sub rectSelection_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles rectSelection.Paint
        Dim dashPen As New Pen(Brushes.White)
        Static wstep As Byte = 1
        Const sidestep As Byte = 5
        dashPen.DashPattern = New Single() {wstep, sidestep, sidestep - wstep}
        e.Graphics.DrawRectangle(dashPen, rectSelection.Left, rectSelection.Top, rectSelection.Width, rectSelection.Height)
        wstep += 1
        If wstep > sidestep - 1 Then
            wstep = 1
        End If
        dashPen.Dispose()
    End Sub

    ''' <summary>
    ''' A right click shows a tooltip built from the widget's status for 10 seconds; other buttons
    ''' hide it. The click then applies selection, with Ctrl toggling, unless mouse-down already
    ''' selected the zone or a drag moved it.
    ''' </summary>
    Private Sub hWzMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim title As String = String.Empty
            Dim TipDescription As String = String.Empty
            If CType(sender, ZoneWidget2.ZoneWidget2).Exists Then
                Dim lTitle As String = CType(sender, ZoneWidget2.ZoneWidget2).ZoneId.ToString + " - " + CType(sender, ZoneWidget2.ZoneWidget2).ZoneName
                Dim lStatus As String = "State: " & vbTab
                Dim lSource As String = "Source: " & vbTab
                Dim lGain As String = "Gain: " & vbTab
                If CType(sender, ZoneWidget2.ZoneWidget2).ZoneDIS Then
                    lStatus &= "DIS"
                    lSource &= "-"
                    lGain &= "-"
                Else
                    If CType(sender, ZoneWidget2.ZoneWidget2).ZoneEMG Then
                        lStatus &= "VA"
                    Else
                        lStatus &= "PA"
                    End If
                    If CType(sender, ZoneWidget2.ZoneWidget2).ZoneFLT Then
                        lStatus &= " / FLT"
                    End If
                    lSource &= CType(sender, ZoneWidget2.ZoneWidget2).ZoneSrc
                    If CType(sender, ZoneWidget2.ZoneWidget2).ZoneSrcName <> String.Empty Then
                        lSource &= " - " & CType(sender, ZoneWidget2.ZoneWidget2).ZoneSrcName
                    End If
                    ' The gain is shown only when ZoneGainMax is above -128; otherwise the line
                    ' ends after its label.
                    If CType(sender, ZoneWidget2.ZoneWidget2).ZoneGainMax > -128 Then
                        lGain &= CType(sender, ZoneWidget2.ZoneWidget2).ZoneGain.ToString & " dB"
                        If CType(sender, ZoneWidget2.ZoneWidget2).AtMin Then
                            lGain &= " (MIN)"
                        End If
                        If CType(sender, ZoneWidget2.ZoneWidget2).AtMax Then
                            lGain &= " (MAX)"
                        End If
                    End If
                    If CType(sender, ZoneWidget2.ZoneWidget2).ZoneMute Then
                        lGain &= " / MUTE ON"
                    End If
                End If
                title = lTitle
                TipDescription = lStatus & vbCrLf & lSource & vbCrLf & lGain
            Else
                title = "Unknown"
                TipDescription = "System has no zone with id " + CType(sender, ZoneWidget2.ZoneWidget2).ZoneId.ToString
            End If
            ttZoneMap.Hide(sender)
            ttZoneMap.ToolTipTitle = title
            ttZoneMap.Show(TipDescription, sender, e.X, e.Y, 10000)
        Else
            ttZoneMap.Hide(sender)
        End If
        ' Selecting again would undo a Ctrl toggle made on mouse-down, or reduce a dragged group
        ' to this one zone.
        If Not wzSelected And Not wzMoved Then
            pSelectZone(sender.zoneid, My.Computer.Keyboard.CtrlKeyDown)
        End If
        wzSelected = False
        wzMoved = False
    End Sub
    ''' <summary>
    ''' A left press without Shift selects an unselected widget, records the selection bounds and
    ''' the grab point, and starts tmrStartWzDrag, whose tick allows dragging in config mode, plus
    ''' tmrMapScrolling for auto-scroll. With Shift it starts a rectangle selection that removes
    ''' zones when the press is on a selected widget.
    ''' </summary>
    Private Sub hWzStartDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left And Not My.Computer.Keyboard.ShiftKeyDown Then
            If Not sender.selected Then
                pSelectZone(sender.zoneid, My.Computer.Keyboard.CtrlKeyDown)
                wzSelected = True
            End If
            pGetSelectedWzLimits()
            oDraggingObject = sender
            tmrStartWzDrag.Start()
            If oDraggingObject IsNot Nothing Then
                pnlMapContainer.ScrollControlIntoView(oDraggingObject)
            End If
            tmrMapScrolling.Start()
            sender.bringtofront()
            wzDragStartX = e.X
            wzDragStartY = e.Y
            pSnapCoordsToGrid(wzDragStartX, wzDragStartY)
        ElseIf e.Button = Windows.Forms.MouseButtons.Left And My.Computer.Keyboard.ShiftKeyDown Then
            ' e is relative to the widget, so its Left and Top are added to get panel coordinates.
            pSelectionRectangleInit(e.X + sender.left, e.Y + sender.top, Not CType(sender, ZoneWidget2.ZoneWidget2).selected)
        End If
    End Sub
    Private Sub hWzWhileDragging(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If dragSelection Then
            pSelectionRectangleChange(e.X + sender.left, e.Y + sender.top)
        ElseIf wzDragging And sender.selected Then
            ' e is relative to the widget, which moves with the drag, so e.X - wzDragStartX is the
            ' movement since the last applied step rather than since the press.
            Dim deltaX As Integer = e.X - wzDragStartX
            Dim deltaY As Integer = e.Y - wzDragStartY
            ' Deltas are cut so the selection's bounding box stays between 0 and the grid limits:
            ' a left edge at 5 with a move of -10 gives -5, stopping the group at X 0.
            If _selectedZonesMinX + deltaX < 0 Then
                deltaX = 0 - _selectedZonesMinX
            ElseIf _selectedZonesMaxX + deltaX > _zoneMapMaxGridCoordX Then
                deltaX = _zoneMapMaxGridCoordX - _selectedZonesMaxX
            End If
            _selectedZonesMinX += deltaX
            _selectedZonesMaxX += deltaX
            If _selectedZonesMinY + deltaY < 0 Then
                deltaY = 0 - _selectedZonesMinY
            ElseIf _selectedZonesMaxY + deltaY > _zoneMapMaxGridCoordY Then
                deltaY = _zoneMapMaxGridCoordY - _selectedZonesMaxY
            End If
            _selectedZonesMinY += deltaY
            _selectedZonesMaxY += deltaY
            pSnapCoordsToGrid(_selectedZonesMinX, _selectedZonesMinY)
            pSnapCoordsToGrid(_selectedZonesMaxX, _selectedZonesMaxY)
            ' Every selected widget moves by the same clamped delta and is then snapped on its
            ' own.
            For i As Integer = 0 To _selectedZones.Count - 1
                Dim wz As ZoneWidget2.ZoneWidget2 = Zones(_selectedZones.GetByIndex(i))
                Dim locX As Integer = wz.Location.X
                Dim locY As Integer = wz.Location.Y
                locY += deltaY
                locX += deltaX
                pSnapCoordsToGrid(locX, locY)
                ' Any real change of position sets wzMoved, so the following click does not alter
                ' the selection.
                If Not wzMoved And (locX <> wz.Left Or locY <> wz.Top) Then
                    wzMoved = True
                End If
                Dim newLoc As New Point(locX, locY)
                wz.Location = newLoc
            Next
            sender.BringToFront()
        End If
    End Sub

    Private Sub hWzEndDrag(ByVal sender As Object, ByVal e As System.EventArgs)
        If dragSelection Then
            pSelectionRectangleFinish()
        Else
            ' Stopping the timer here means a release before its tick leaves wzDragging False, so
            ' the press stays a click.
            tmrStartWzDrag.Stop()
            If wzDragging Then
                ' Keep data cleaner: giving a left/top not aligned to the grid when snap is on can lead to errors!
                Dim x As Integer = oDraggingObject.left
                Dim y As Integer = oDraggingObject.top
                pSnapCoordsToGrid(x, y)
                oDraggingObject.top = y
                oDraggingObject.left = x
                oDraggingObject.pPositionCorrection()
                ' Clearing oDraggingObject also stops tmrMapScrolling_Tick from scrolling.
                oDraggingObject = Nothing
                wzDragging = False
                tmrMapScrolling.Stop()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Floors both values to the grid when snapping is on and leaves them as they are otherwise.
    ''' With a 10 px grid 37 gives 30 and -3 gives -10; a result beyond the map size is pulled back
    ''' one step.
    ''' </summary>
    Private Sub pSnapCoordsToGrid(ByRef x As Integer, ByRef y As Integer)
        If _zoneMapGridSnapEnabled Then
            x = Math.Floor(x / _zoneMapGridSizeX) * _zoneMapGridSizeX
            y = Math.Floor(y / _zoneMapGridSizeY) * _zoneMapGridSizeY
            If x > mapWidth Then
                x -= _zoneMapGridSizeX
            End If
            If y > mapHeight Then
                y -= _zoneMapGridSizeY
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scrolling the target into view on each tick makes the map scroll when the cursor pushes past
    ''' the visible edge.
    ''' </summary>
    Private Sub tmrMapScrolling_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrMapScrolling.Tick
        If (wzDragging Or dragSelection) And oDraggingObject IsNot Nothing Then
            pnlMapContainer.ScrollControlIntoView(oDraggingObject)
        End If
    End Sub
    ''' <summary>
    ''' Takes the selection's bounding box from the widgets' Left, Right, Top and Bottom; the minima
    ''' start at the map size and the maxima at 0, so with nothing selected the box stays inverted.
    ''' </summary>
    Private Sub pGetSelectedWzLimits()
        _selectedZonesMaxX = 0
        _selectedZonesMinX = _mapWidth
        _selectedZonesMaxY = 0
        _selectedZonesMinY = _mapHeight
        If _selectedZones IsNot Nothing Then
            For i As Integer = 0 To _selectedZones.Count - 1
                Dim wz As ZoneWidget2.ZoneWidget2 = Zones(_selectedZones.GetByIndex(i))
                If wz.Left < _selectedZonesMinX Then
                    _selectedZonesMinX = wz.Left
                End If
                If wz.Right > _selectedZonesMaxX Then
                    _selectedZonesMaxX = wz.Right
                End If
                If wz.Top < _selectedZonesMinY Then
                    _selectedZonesMinY = wz.Top
                End If
                If wz.Bottom > _selectedZonesMaxY Then
                    _selectedZonesMaxY = wz.Bottom
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' One-shot: the press has lasted one interval, so dragging may begin, but only in config mode.
    ''' </summary>
    Private Sub tmrStartWzDrag_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStartWzDrag.Tick
        tmrStartWzDrag.Stop()
        If _configMode Then
            wzDragging = True
        End If
    End Sub

    ''' <summary>
    ''' Without Ctrl the list is rebuilt from zIds and addSel is forced to True; with Ctrl, listed
    ''' zones are added or removed according to addSel. Unlisted widgets are marked unselected in
    ''' both cases.
    ''' </summary>
    Private Sub pSelectZones(ByVal zIds() As UInt16, Optional ByVal ctrlKey As Boolean = False, Optional ByVal addSel As Boolean = True)
        If Not ctrlKey Then
            _selectedZones.Clear()
            addSel = True
        End If
        For i As Integer = 0 To Zones.Count - 1
            If Array.IndexOf(zIds, Zones.Values(i).ZoneId) >= 0 Then
                Dim zoneKey As String = String.Format("{0:0000}", Zones.Values(i).ZoneId)
                Zones.Values(i).Selected = addSel
                If addSel And Not _selectedZones.Contains(zoneKey) Then
                    _selectedZones.Add(zoneKey, zoneKey)
                ElseIf Not addSel And _selectedZones.Contains(zoneKey) Then
                    _selectedZones.Remove(zoneKey)
                End If
            Else
                Zones.Values(i).Selected = False
            End If
        Next
        RaiseEvent evSelectZones(_selectedZones)
        pUpdateStatusSelectedZonesCount()
    End Sub

    ''' <summary>
    ''' Ctrl toggles the zone. Without Ctrl, clicking one of several selected zones keeps only that
    ''' one, and any other case makes it the single selection; each branch raises evSelectZones. zId
    ''' must have a widget under its four-digit key.
    ''' </summary>
    Private Sub pSelectZone(ByVal zId As UInt16, ByVal ctrlKey As Boolean)
        Dim zoneKey As String = String.Format("{0:0000}", zId)
        Dim somethingChanged As Boolean = False
        If ctrlKey Then
            If _selectedZones.Contains(zoneKey) Then
                _selectedZones.Remove(zoneKey)
                Zones(zoneKey).Selected = False
                somethingChanged = True
            Else
                _selectedZones.Add(zoneKey, zoneKey)
                Zones(zoneKey).Selected = True
                somethingChanged = True
            End If
        ElseIf _selectedZones.Contains(zoneKey) And _selectedZones.Count > 1 Then
            Dim l As New SortedList
            l.Add(zoneKey, zoneKey)
            For Each z As Object In _selectedZones.Keys
                If z <> zoneKey Then
                    Zones(CStr(z)).Selected = False
                End If
            Next
            ' _selectedZones becomes a new list object, so a handler holding the list from an
            ' earlier evSelectZones no longer sees later changes.
            _selectedZones.Clear()
            _selectedZones = Nothing
            _selectedZones = l
            Zones(zoneKey).Selected = True
            somethingChanged = True
        Else
            For Each z As Object In _selectedZones.Keys
                Zones(CStr(z)).Selected = False
            Next
            _selectedZones.Clear()
            _selectedZones.Add(zoneKey, zoneKey)
            Zones(zoneKey).Selected = True
            somethingChanged = True
        End If
        If somethingChanged Then
            RaiseEvent evSelectZones(_selectedZones)
            pUpdateStatusSelectedZonesCount()
        End If
    End Sub

    ''' <summary>
    ''' Starts a rectangle selection once; addSel decides whether the finished rectangle adds or
    ''' removes zones. The shape container is raised above the widgets so the rectangle shows, and
    ''' lblScrollDummy becomes the scroll target.
    ''' </summary>
    Private Sub pSelectionRectangleInit(ByVal startX As Integer, ByVal startY As Integer, ByVal addSel As Boolean)
        If Not dragSelection Then
            dragSelectionAdd = addSel
            dragSelectionStartX = startX
            dragSelectionStartY = startY
            dragSelection = True
            Me.Cursor = Cursors.Cross
            ShapeContainer1.BringToFront()
            rectSelection.Left = dragSelectionStartX
            rectSelection.Top = dragSelectionStartY
            ' Starts as a 1 x 1 rectangle at the press point until the first move.
            rectSelection.Width = 1
            rectSelection.Height = 1
            rectSelection.Visible = True
            oDraggingObject = lblScrollDummy
            tmrMapScrolling.Start()
        End If
    End Sub
    ''' <summary>
    ''' Clamps the point to the map and spans the rectangle between it and the start point whichever
    ''' way the drag goes. Example: start 10 and cursor 50 give Left 10 and Width |-40 - 1| = 41;
    ''' start 50 and cursor 10 give Left 10 and Width |40 - 1| = 39.
    ''' </summary>
    Private Sub pSelectionRectangleChange(ByVal xPos As Integer, ByVal yPos As Integer)
        Dim x As Integer = xPos
        Dim y As Integer = yPos
        If x < 0 Then
            x = 0
        End If
        If y < 0 Then
            y = 0
        End If
        If x > _mapWidth Then
            x = _mapWidth
        End If
        If y > _mapHeight Then
            y = _mapHeight
        End If
        Dim deltaX As Integer = dragSelectionStartX - x
        Dim deltaY As Integer = dragSelectionStartY - y
        'record whether the rectangle is going to start at left,top or right,bottom... then assign size
        If dragSelectionStartX <= x Then
            rectSelection.Left = dragSelectionStartX
        Else
            rectSelection.Left = x
        End If
        If dragSelectionStartY <= y Then
            rectSelection.Top = dragSelectionStartY
        Else
            rectSelection.Top = y
        End If
        rectSelection.Width = Math.Abs(deltaX - 1)
        rectSelection.Height = Math.Abs(deltaY - 1)
        ' The dummy label follows the cursor so tmrMapScrolling scrolls toward it.
        lblScrollDummy.Left = x
        lblScrollDummy.Top = y
    End Sub
    Friend Sub pSelectionRectangleFinish()
        If dragSelection Then
            rectSelection.Visible = False
            ' Back behind the widgets, so that the container no longer takes their clicks.
            ShapeContainer1.SendToBack()
            oDraggingObject = Nothing
            tmrMapScrolling.Stop()
            ' Draws an inverted dashed frame on the screen over the rectangle's area.
            ControlPaint.DrawReversibleFrame(rectSelection.RectangleToScreen(rectSelection.ClientRectangle), Color.White, FrameStyle.Dashed)
            dragSelection = False
            Me.Cursor = Cursors.Default
            'check all zones and see if they are inside or overlapped by the selection rectangle
            Dim wz As ZoneWidget2.ZoneWidget2
            Dim selection() As UInt16 = {}
            For i As Integer = 0 To Zones.Count - 1
                wz = Zones.Values(i)
                ' Any overlap counts, not only full containment; hits are collected by growing the
                ' array one element at a time.
                Dim rc As New Rectangle(rectSelection.Left, rectSelection.Top, rectSelection.Width - 1, rectSelection.Height - 1)
                If rc.IntersectsWith(New Rectangle(wz.Left, wz.Top, wz.Width - 1, wz.Height - 1)) Then
                    ReDim Preserve selection(selection.Length)
                    selection(selection.Length - 1) = wz.ZoneId
                End If
            Next
            ' Ctrl held at mouse-up decides between replacing the selection and adding to or
            ' removing from it.
            pSelectZones(selection, My.Computer.Keyboard.CtrlKeyDown, dragSelectionAdd)
        End If
    End Sub

    ''' <summary>
    ''' Cancelling here, besides disabling the menu in pSetConfigMode, keeps it shut outside config
    ''' mode.
    ''' </summary>
    Private Sub cmsMapConfig_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsMapConfig.Opening
        e.Cancel = Not _configMode
    End Sub
    ''' <summary>
    ''' Sets every widget's Zoom to 0.75 and checks only this item among the size options; the
    ''' Normal and Large items do the same with 1.0 and 1.5.
    ''' </summary>
    Private Sub SmallToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SmallToolStripMenuItem.Click
        Dim item As KeyValuePair(Of String, ZoneWidget2.ZoneWidget2)
        For Each item In Zones
            item.Value.Zoom = 0.75F
        Next
        For Each menuItem As Object In ZoneWidgetsSizeToolStripMenuItem.DropDownItems
            menuItem.checked = False
        Next
        sender.checked = True
    End Sub

    Private Sub NormalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NormalToolStripMenuItem1.Click
        Dim item As KeyValuePair(Of String, ZoneWidget2.ZoneWidget2)
        For Each item In Zones
            item.Value.Zoom = 1.0F
        Next
        For Each menuItem As Object In ZoneWidgetsSizeToolStripMenuItem.DropDownItems
            menuItem.checked = False
        Next
        sender.checked = True
    End Sub

    Private Sub LargeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LargeToolStripMenuItem1.Click
        Dim item As KeyValuePair(Of String, ZoneWidget2.ZoneWidget2)
        For Each item In Zones
            item.Value.Zoom = 1.5F
        Next
        For Each menuItem As Object In ZoneWidgetsSizeToolStripMenuItem.DropDownItems
            menuItem.checked = False
        Next
        sender.checked = True
    End Sub

    Private Sub FixedSizeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FixedSizeToolStripMenuItem.Click
        ' Asks for a size; mapWidth and mapHeight clamp it, so 5000 x 100 becomes 2000 x 300, and
        ' text that is not a number shows an error. Widget positions are corrected and the
        ' background redrawn whether or not OK was pressed.
        Dim frm As New frmMapSize
        frm.tbxWidth.Text = _mapWidth
        frm.tbxHeight.Text = _mapHeight
        frm.ShowDialog()
        If frm.DialogResult = Windows.Forms.DialogResult.OK Then
            Try
                Dim w As Integer = CInt(frm.tbxWidth.Text)
                Dim h As Integer = CInt(frm.tbxHeight.Text)
                pnlMap.AutoSize = False
                pnlMap.AutoScroll = False
                pnlMap.AutoSizeMode = AutoSizeMode.GrowAndShrink
                ' The map size properties resize the panel and keep the size for the layout.
                mapWidth = w
                mapHeight = h
                pUpdateMaxGridCoords()
            Catch ex As Exception
                MsgBox(My.Resources.ErrorWrongValues, vbOKOnly, OEM.cAPP_NAME)
            End Try
        End If
        For Each item As KeyValuePair(Of String, ZoneWidget2.ZoneWidget2) In Zones
            item.Value.pPositionCorrection()
        Next
        frm.Dispose()
        pUpdateStatusMapSize()
        pDrawBackground()
    End Sub

    ''' <summary>
    ''' Resizes the map to the image within the size limits: a 3000 x 200 image gives a 2000 x 300
    ''' map.
    ''' </summary>
    Private Sub BackgroundImageSizeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BackgroundImageSizeToolStripMenuItem.Click
        If _img IsNot Nothing Then
            mapWidth = _img.Width
            mapHeight = _img.Height
            pUpdateMaxGridCoords()
            For Each item As KeyValuePair(Of String, ZoneWidget2.ZoneWidget2) In Zones
                item.Value.pPositionCorrection()
            Next
        End If
        pUpdateStatusMapSize()
        pDrawBackground()
    End Sub

    Private Sub LoadBackgroundImageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoadToolStripMenuItem.Click
        Dim oFd As New OpenFileDialog
        If oFd.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim loaded As Boolean = True
            If oFd.FileName IsNot Nothing Or oFd.FileName <> String.Empty Then
                Dim bm As Bitmap = Nothing
                Try
                    ' The old image is disposed and replaced only after the new one loads, so a
                    ' bad file leaves the current background in place.
                    bm = New Bitmap(oFd.FileName)
                Catch ex As Exception
                    MsgBox(My.Resources.ErrorImgMapFileNotValid, vbOKOnly, OEM.cAPP_NAME)
                    loaded = False
                End Try
                If loaded Then
                    If _img IsNot Nothing Then
                        _img.Dispose()
                    End If
                    _img = bm
                    pDrawBackground()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The image is disposed here, so a bitmap given through MapImage must not be in use elsewhere.
    ''' </summary>
    Private Sub RemoveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveToolStripMenuItem.Click
        If _img IsNot Nothing Then
            _img.Dispose()
        End If
        _img = Nothing
        pDrawBackground()
    End Sub
    ''' <summary>
    ''' These items set the mode numbers pDrawBackground reads: None 0, Tile 1, Center 2, Stretch 3,
    ''' Zoom 4.
    ''' </summary>
    Private Sub NoneToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NoneToolStripMenuItem.Click
        _imgMode = 0
        pDrawBackground()
    End Sub
    Private Sub StretchToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StretchToolStripMenuItem.Click
        _imgMode = 3
        pDrawBackground()
    End Sub
    Private Sub TileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TileToolStripMenuItem.Click
        _imgMode = 1
        pDrawBackground()
    End Sub
    Private Sub CenterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CenterToolStripMenuItem.Click
        _imgMode = 2
        pDrawBackground()
    End Sub
    Private Sub ZoomToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZoomToolStripMenuItem.Click
        _imgMode = 4
        pDrawBackground()
    End Sub

    ''' <summary>
    ''' Lays every widget out in key order, which for four-digit keys is ascending id, row by row
    ''' from the top-left. Each row advances by the tallest widget placed in it so far, and
    ''' horizontal offsets are the widget width minus one as in pAddZones.
    ''' </summary>
    Private Sub SortZonesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SortZonesToolStripMenuItem.Click
        Dim locX As Integer = 0
        Dim locY As Integer = 0
        Dim wzOffsetX As Integer = 0
        Dim wzOffsetY As Integer = 0

        Dim widgetColumnMaxHeight As Integer = 0
        If Zones.Count = 0 Then Exit Sub
        Dim zonesSortedKeys As List(Of String) = Zones.Keys.ToList()
        zonesSortedKeys.Sort()
        For Each key As String In zonesSortedKeys
            Dim tmpWz As ZoneWidget2.ZoneWidget2 = Zones(key)
            tmpWz.Top = locY
            tmpWz.Left = locX
            tmpWz.pPositionCorrection()
            tmpWz.BringToFront()
            Dim nextLoc As New Point(locX, locY)
            If tmpWz.Height > widgetColumnMaxHeight Then
                widgetColumnMaxHeight = tmpWz.Height
            End If
            wzOffsetX = tmpWz.Width - 1
            wzOffsetY = widgetColumnMaxHeight - 1
            If _zoneMapGridSnapEnabled Then
                wzOffsetX += _zoneMapGridSizeX
                wzOffsetY += _zoneMapGridSizeY
            End If
            nextLoc.X += wzOffsetX
            If nextLoc.X + tmpWz.Width > _mapWidth Then
                nextLoc.X = 0
                nextLoc.Y += wzOffsetY
                ' Reset for the new row; the wrap itself already used a height that included the
                ' current widget.
                widgetColumnMaxHeight = 0
            End If
            locX = nextLoc.X
            locY = nextLoc.Y
            pSnapCoordsToGrid(locX, locY)
            tmpWz = Nothing
        Next
    End Sub

    Private Sub MapPropertiesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MapPropertiesToolStripMenuItem.Click
        RaiseEvent evEditMapProperties(Me.Text)
    End Sub
    Public Sub pUpdateStatusAll()
        pUpdateStatusMapSize()
        pUpdateStatusZoneCount()
        pUpdateStatusSelectedZonesCount()
    End Sub
    ''' <summary>
    ''' Shows the selection count after a localised label; a missing list counts as 0.
    ''' </summary>
    Public Sub pUpdateStatusSelectedZonesCount()
        Dim numZonesSelected As Integer = 0
        If _selectedZones IsNot Nothing Then
            numZonesSelected = _selectedZones.Count
        End If
        lblStatusMapSelectedZones.Text = String.Format(My.Resources.MapStatusSelectedZones & ": {0}", numZonesSelected.ToString())
    End Sub
    Private Sub pUpdateStatusZoneCount()
        Dim numOfZones As Integer = 0
        If Zones IsNot Nothing Then
            numOfZones = Zones.Count
        End If
        lblStatusNumZones.Text = String.Format(My.Resources.MapStatusNumZones & ": {0}", numOfZones.ToString)
    End Sub
    ''' <summary>
    ''' Outside config mode the map size label is left blank.
    ''' </summary>
    Private Sub pUpdateStatusMapSize()
        If _configMode Then
            lblStatusMapSize.Text = String.Format(My.Resources.MapStatusMapSize & ": [{0} x {1}]", mapWidth, mapHeight)
        Else
            lblStatusMapSize.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' The renderer and fonts are applied at load time, after InitializeComponent has created the
    ''' controls.
    ''' </summary>
    Private Sub frmZoneMap_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        cmsMapConfig.Renderer = New CustomMenuStripRenderer(New clsDefaultColorScheme)
        CType(cmsMapConfig.Renderer, CustomMenuStripRenderer).bDrawBorder = True
        Me.Font = CustomFont.GetInstance(8.0!)
        ssZoneMap.Font = CustomFont.GetInstance(8.0!)
    End Sub

    Private Sub frmZoneMap_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        ' A docked map is sized by its dock. Sizing it here too fought the dock: under Mono, whose
        ' window system reports the docked size back later, without end.
        If Me.Parent IsNot Nothing AndAlso Me.Dock = DockStyle.None Then
            ' Keeps the form 5 px smaller than its parent each way: 800 x 600 gives 795 x 595.
            Me.Size = New System.Drawing.Size(Me.Parent.Size.Width - 5, Me.Parent.Size.Height - 5)
        End If
    End Sub

    ''' <summary>
    ''' Tooltips from a right click last up to 10 seconds; they are removed whenever the map loses
    ''' focus, is resized or is deactivated.
    ''' </summary>
    Private Sub frmZoneMap_Leave(sender As Object, e As System.EventArgs) Handles Me.Leave
        ttZoneMap.RemoveAll()
    End Sub

    Private Sub frmZoneMap_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ttZoneMap.RemoveAll()
    End Sub

    Private Sub frmZoneMap_Deactivate(sender As Object, e As System.EventArgs) Handles Me.Deactivate
        ttZoneMap.RemoveAll()
    End Sub

    Private Sub tmrRefreshZonesTooltip_Tick(sender As System.Object, e As System.EventArgs) Handles tmrRefreshZonesTooltip.Tick
    End Sub
End Class
