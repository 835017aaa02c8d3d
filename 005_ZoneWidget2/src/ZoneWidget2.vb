' Draws one zone as a composite tile of named shapes: a coloured body, a name header, a gain ring
' and a source number with an icon. Each property setter stores its value only when it changes,
' then asks the affected shape to repaint, calls pCheckStatus to recolour and show or hide shapes,
' or both. Shapes_Paint is the single paint handler for every shape; it draws according to the
' current fields. Zoom rescales the control and its shapes from the measures pSaveDefaultMeasures
' records in the constructor, so that recording must happen before any pSetZoom call.
' Serialization keeps only the id, position, mode and zoom, and the context menu opens only in
' config mode.
Imports System.Drawing.Drawing2D

<Serializable(), System.Reflection.Obfuscation(Exclude:=False, Feature:="-rename")> _
Partial Public Class ZoneWidget2
    Implements Runtime.Serialization.ISerializable
#Region "Variables & Constants"
#Region "Public constants (Indepenent)"

    ''' <summary>
    ''' Zoom accepts only values from SIZE_SMALL to SIZE_LARGE (0.75 to 1.5); the three size menu
    ''' items set exactly these values. SIZE_NORMAL is an Integer and widens to Single when
    ''' assigned.
    ''' </summary>
    Public Const SIZE_SMALL As Double = 0.75
    Public Const SIZE_NORMAL As Integer = 1
    Public Const SIZE_LARGE As Double = 1.5

    ''' <summary>
    ''' The code here only stores and serializes this mode; nothing in this class draws differently
    ''' because of it.
    ''' </summary>
    Public Enum eZoneWidgetMode
        MIN
        MAX
    End Enum
    ''' <summary>
    ''' pCheckStatus maps each source type to an icon on rectSrcIcon; None, or any value not listed,
    ''' clears the icon.
    ''' </summary>
    Public Enum eSourceType
        None
        BGM
        MSG
        MicPA
        MicPTT
        EVAC
    End Enum

#Region "Colores por defecto miembros VB.Net (no puede ser constantes) JAN 2020"

    ''' <summary>
    ''' These fields have no As clause, so each one is typed Object and holds a boxed Color;
    ''' assignments to Color properties convert at run time. Instance initializers run in
    ''' declaration order, so a field may copy only fields declared above it, as the gain step
    ''' colours do.
    ''' </summary>
    Public ReadOnly DEFAULT_ORPHAN_BACK_COLOR = Color.FromArgb(169, 169, 169)
    Public ReadOnly DEFAULT_ORPHAN_BACK_COLOR_B = Color.FromArgb(169, 169, 169)
    Public ReadOnly DEFAULT_ORPHAN_TEXT_COLOR = Color.FromArgb(128, 128, 128)
    Public ReadOnly DEFAULT_QUIET_BACK_COLOR = Color.FromArgb(255, 255, 255)
    Public ReadOnly DEFAULT_QUIET_BACK_COLOR_B = Color.FromArgb(100, 200, 100)
    Public ReadOnly DEFAULT_EMG_BACK_COLOR = Color.FromArgb(255, 0, 0)
    Public ReadOnly DEFAULT_EMG_BACK_COLOR_B = Color.FromArgb(255, 160, 160)
    Public ReadOnly DEFAULT_FLT_BACK_COLOR = Color.FromArgb(255, 255, 0)
    Public ReadOnly DEFAULT_FLT_BACK_COLOR_B = Color.FromArgb(255, 255, 0)
    Public ReadOnly DEFAULT_DIS_BACK_COLOR = Color.FromArgb(169, 169, 169)
    Public ReadOnly DEFAULT_DIS_BACK_COLOR_B = Color.FromArgb(189, 189, 189)
    Public ReadOnly DEFAULT_SELECTED_BACK_COLOR = Color.FromArgb(0, 255, 0)
    Public ReadOnly DEFAULT_BACK_COLOR = Color.White
    Public ReadOnly DEFAULT_SELECTED_BORDER_COLOR = Color.FromArgb(215, 215, 255)
    Public ReadOnly DEFAULT_BORDER_COLOR = Color.FromArgb(100, 100, 100)
    Public ReadOnly DEFAULT_LABELS_BACK_COLOR = Color.FromArgb(255, 255, 255)
    Public ReadOnly DEFAULT_LABELS_BACK_COLOR_DARK = Color.FromArgb(0, 0, 0)
    Public ReadOnly DEFAULT_GAIN_STEP_DEFAULT_COLOR = Color.FromArgb(50, 205, 50)
    Public ReadOnly DEFAULT_GAIN_STEP_MAX_COLOR = DEFAULT_GAIN_STEP_DEFAULT_COLOR
    Public ReadOnly DEFAULT_GAIN_STEP_MIN_COLOR = DEFAULT_GAIN_STEP_DEFAULT_COLOR

#End Region

#End Region 'Public constants

#Region "Private constants"

    ''' <summary>
    ''' Border widths for rectBackBorder: the wide one marks a selected tile in pCheckStatus,
    ''' pSetNonExistState and pSetZoom.
    ''' </summary>
    Private Const cBORDER_WIDTH_NORMAL As Integer = 1
    Private Const cBORDER_WIDTH_SELECTED As Integer = 4

    ''' <summary>
    ''' Point sizes for labels; Shapes_Paint multiplies the chosen size by _Zoom, so 13 at zoom 0.75
    ''' becomes 9.75.
    ''' </summary>
    Private Const cFONT_SIZE_DEFAULT As Integer = 9
    Private Const cFONT_SIZE_GAIN As Double = 8.5
    Private Const cFONT_SIZE_ID_BIG As Integer = 13
    Private Const cFONT_SIZE_ID_MED As Integer = 9
    Private Const cFONT_SIZE_ID_LIT As Integer = 9

    Private Const cSIGNAL_THRESHOLD As Integer = -50
    ''' <summary>
    ''' Milliseconds for each of the four sleeps in thrBlink, so one blink blocks the caller for
    ''' about 400 ms.
    ''' </summary>
    Private Const cBLINK_LAPSE As Integer = 100
    ''' <summary>
    ''' Angles in degrees for Graphics.DrawArc, clockwise from the positive x axis. The gain ring
    ''' starts at 145° and spans at most 250°, so it ends at 395°, which is 35°.
    ''' </summary>
    Private Const cARC_GAIN_START As Single = 145
    Private Const cARC_GAIN_MAX As Single = 250
    Private Const cARC_GAIN_WIDTH As Integer = 4


#End Region
    'Locale vars
    Private _Exist As Boolean = False
    ''' <summary>
    ''' Backing fields for the properties. Each setter compares against these before acting, so
    ''' writing the same value again triggers no repaint.
    ''' </summary>
    Private _ZoneId As UShort = 0
    Private _Name As String = String.Empty
    Private _Mute As Boolean = False
    Private _DIS As Boolean = False
    Private _FLT As Boolean = False
    Private _EMG As Boolean = False
    Private _Src As String = String.Empty
    Private _SrcType As eSourceType = eSourceType.None
    Private _SrcName As String = String.Empty
    Private _Gain As SByte = -100
    Private _Mode As eZoneWidgetMode = eZoneWidgetMode.MAX
    Private _Zoom As Single = SIZE_NORMAL
    Private _Selected As Boolean = False
    Private _configMode As Boolean = False
    ''' <summary>
    ''' Set only through Vumeter; no drawing here reads it.
    ''' </summary>
    Private _vum As SByte = -100

    'Local Gain steps
    Private _GainMax As SByte = 0
    ''' <summary>
    ''' The limits start equal at 0. With equal limits the gain ring is drawn full unless the zone
    ''' is muted. It is skipped entirely when both limits are SByte.MinValue (-128).
    ''' </summary>
    Private _GainMin As SByte = 0

    ''' <summary>
    ''' Five gain thresholds recomputed by pUpdateGainSteps from the current limits.
    ''' </summary>
    Private _GainStep1 As SByte = -100
    Private _GainStep2 As SByte = -80
    Private _GainStep3 As SByte = -60
    Private _GainStep4 As SByte = -40
    Private _GainStep5 As SByte = -20

    Private _angle As Integer = 0

    'Default position members
    Private _DefaultSizeMain As Point      'Default size for main container (UserControl)
    ''' <summary>
    ''' Keyed by shape name and filled once by pSaveDefaultMeasures. The boxed Point and Size values
    ''' are read late-bound in pSetZoom.
    ''' </summary>
    Private _DefaultLocations As Generic.Dictionary(Of String, Object)    'Store default locations when using zoom and exiting
    Private _DefaultSizes As Generic.Dictionary(Of String, Object)

    ''' <summary>
    ''' Field initializers run in order, so DEFAULT_SELECTED_BORDER_COLOR already holds its value
    ''' when this field copies it.
    ''' </summary>
    Private _defaultSelectionColor As Color = DEFAULT_SELECTED_BORDER_COLOR

#End Region 'My Variables & Constants

#Region "Properties"

    ''' <summary>
    ''' Changing the colour re-runs pCheckStatus. The selection border and name header are
    ''' recoloured whether or not the zone exists, because pSetNonExistState also uses this colour.
    ''' </summary>
    Property SelectionColor() As Color
        Get
            Return _defaultSelectionColor
        End Get
        Set(ByVal value As Color)
            If _defaultSelectionColor <> value Then
                _defaultSelectionColor = value
                pCheckStatus()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Switching config mode off closes the context menu if it is open. While the flag is off,
    ''' cmsZW_Opening cancels every attempt to open the menu.
    ''' </summary>
    Property ConfigMode() As Boolean
        Get
            Return _configMode
        End Get
        Set(ByVal value As Boolean)
            If _configMode <> value Then
                _configMode = value
                If Not _configMode Then
                    cmsZW.Close()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' No repaint here, although the name header falls back to "#NN" from this id; the new id shows
    ''' at the next paint of rectName.
    ''' </summary>
    Property ZoneId() As UShort
        Get
            Return _ZoneId
        End Get
        Set(ByVal value As UShort)
            If _ZoneId <> value Then
                _ZoneId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only rectName is invalidated, because only the header draws the name.
    ''' </summary>
    Property ZoneName() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            If _Name <> value Then
                _Name = value
                Me.rectName.ResumePaint(True)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Repaints the gain ring, which shows a mute icon and an empty ring while muted, or the gain
    ''' number and blue arc otherwise.
    ''' </summary>
    Property ZoneMute() As Boolean
        Get
            Return _Mute
        End Get
        Set(ByVal value As Boolean)
            If _Mute <> value Then
                _Mute = value
                Me.rectGain.ResumePaint(True)
                pCheckStatus()
            End If
        End Set
    End Property

    ''' <summary>
    ''' DIS, FLT and EMG share one pattern: update the status, then repaint rectBorder. Its paint
    ''' chooses the body fill by priority: DIS first, then EMG, then FLT.
    ''' </summary>
    Property ZoneDIS() As Boolean
        Get
            Return _DIS
        End Get
        Set(ByVal value As Boolean)
            If _DIS <> value Then
                _DIS = value
                pCheckStatus()
                Me.rectBorder.ResumePaint(True)
            End If
        End Set
    End Property

    Property ZoneFLT() As Boolean
        Get
            Return _FLT
        End Get
        Set(ByVal value As Boolean)
            If _FLT <> value Then
                _FLT = value
                pCheckStatus()
                Me.rectBorder.ResumePaint(True)
            End If
        End Set
    End Property

    Property ZoneEMG() As Boolean
        Get
            Return _EMG
        End Get
        Set(ByVal value As Boolean)
            If _EMG <> value Then
                _EMG = value
                pCheckStatus()
                Me.rectBorder.ResumePaint(True)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Repaints the source number shape; Shapes_Paint shows the text only if it parses as a Byte
    ''' above 0.
    ''' </summary>
    Property ZoneSrc() As String
        Get
            Return _Src
        End Get
        Set(ByVal value As String)
            If _Src <> value Then
                _Src = value
                Me.rectSrcId.ResumePaint(True)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored only; no shape draws the source name.
    ''' </summary>
    Property ZoneSrcName() As String
        Get
            Return _SrcName
        End Get
        Set(ByVal value As String)
            If _SrcName <> value Then
                _SrcName = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Repaints the icon shape, and pCheckStatus swaps its BackgroundImage to match the new type.
    ''' </summary>
    Property ZoneSrcType() As eSourceType
        Get
            Return _SrcType
        End Get
        Set(ByVal value As eSourceType)
            If _SrcType <> value Then
                _SrcType = value
                Me.rectSrcIcon.ResumePaint(True)
                pCheckStatus()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Clamps into [_GainMin, _GainMax]. With limits -60 and 0, a value of 10 becomes 0 and -80
    ''' becomes -60. The change check uses the raw value, so writing 10 while the gain is already 0
    ''' still repaints.
    ''' </summary>
    Property ZoneGain() As SByte
        Get
            Return _Gain
        End Get
        Set(ByVal value As SByte)
            If _Gain <> value Then
                If value > _GainMax Then
                    _Gain = _GainMax
                ElseIf value < _GainMin Then
                    _Gain = _GainMin
                Else
                    _Gain = value
                End If
                Me.rectGain.ResumePaint(True)
                pCheckStatus()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Keeps _GainMin &lt;= _GainMax and the gain inside the limits. With min -20, max 0 and gain
    ''' -10, setting max to -30 pulls both min and gain down to -30.
    ''' </summary>
    Property ZoneGainMax() As SByte
        Get
            Return _GainMax
        End Get
        Set(ByVal value As SByte)
            If _GainMax <> value Then
                _GainMax = value
                If _GainMin > _GainMax Then
                    _GainMin = _GainMax
                End If
                If _Gain > _GainMax Then
                    _Gain = _GainMax
                End If
                Me.rectGain.ResumePaint(True)
                pCheckStatus()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mirrors ZoneGainMax: raising min above max lifts max to match, and a gain below the new min
    ''' is raised to it.
    ''' </summary>
    Property ZoneGainMin() As SByte
        Get
            Return _GainMin
        End Get
        Set(ByVal value As SByte)
            If _GainMin <> value Then
                _GainMin = value
                If _GainMin > _GainMax Then
                    _GainMax = _GainMin
                End If
                If _Gain < _GainMin Then
                    _Gain = _GainMin
                End If
                Me.rectGain.ResumePaint(True)
                pCheckStatus()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored without any redraw; only serialization reads it here.
    ''' </summary>
    Property WidgetMode() As eZoneWidgetMode
        Get
            Return _Mode
        End Get
        Set(ByVal value As eZoneWidgetMode)
            If _Mode <> value Then
                _Mode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Toggling existence forces a layout pass, then pCheckStatus shows every shape for an existing
    ''' zone or reverts to the missing-zone look.
    ''' </summary>
    Property Exists() As Boolean
        Get
            Return _Exist
        End Get
        Set(ByVal value As Boolean)
            If _Exist <> value Then
                _Exist = value
                Me.ResumeLayout(True)
                pCheckStatus()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Values outside 0.75 to 1.5 are silently ignored, so 2.0 keeps the current zoom. Accepted
    ''' values rescale at once through pSetZoom.
    ''' </summary>
    Property Zoom() As Single
        Get
            Return _Zoom
        End Get
        Set(ByVal value As Single)
            If value <> _Zoom Then
                If (value >= SIZE_SMALL) And (value <= SIZE_LARGE) Then
                    _Zoom = value
                    pSetZoom(_Zoom)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only the border width and colours change here through pCheckStatus; the back border's
    ''' position and size for the selected look are set in pSetZoom.
    ''' </summary>
    Property Selected() As Boolean
        Get
            Return _Selected
        End Get
        Set(ByVal value As Boolean)
            If _Selected <> value Then
                _Selected = value
                pCheckStatus()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored only; nothing in this class paints from it.
    ''' </summary>
    Property Vumeter() As SByte
        Get
            Return _vum
        End Get
        Set(ByVal value As SByte)
            If _vum <> value Then
                _vum = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both AtMax and AtMin are true when the limits are equal and the gain sits on them.
    ''' </summary>
    ReadOnly Property AtMax() As Boolean
        Get
            Return _Gain = _GainMax
        End Get
    End Property

    ReadOnly Property AtMin() As Boolean
        Get
            Return _Gain = _GainMin
        End Get
    End Property

#End Region 'My Properties

#Region "Methods (Independent)"

    ''' <summary>
    ''' Setup order matters. InitializeComponent creates the shapes, pSetNonExistState hides
    ''' everything except the header and body, and pSaveDefaultMeasures then records the unscaled
    ''' designer sizes that every later pSetZoom scales from.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        Me.DoubleBuffered = True
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.BackColor = Color.Transparent

        Me.rectBorder.BackColor = DEFAULT_ORPHAN_BACK_COLOR
        Me.rectBorder.BorderColor = DEFAULT_ORPHAN_BACK_COLOR
        Me.rectSrc.BackColor = DEFAULT_ORPHAN_BACK_COLOR
        Me.rectGain.BackColor = DEFAULT_ORPHAN_BACK_COLOR
        Me.rectSrc.BorderColor = DEFAULT_ORPHAN_BACK_COLOR
        Me.rectGain.BorderColor = DEFAULT_ORPHAN_BACK_COLOR

        pSetNonExistState()
        pSaveDefaultMeasures()
    End Sub

#Region "Serialization"

    ''' <summary>
    ''' Persists only the id, location, mode and zoom; the name, gain, flags and source are not
    ''' saved. These keys must match the ones the deserializing constructor reads.
    ''' </summary>
    Public Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData
        info.AddValue("zoneId", Me._ZoneId, GetType(String))
        info.AddValue("xPos", Me.Location.X, GetType(Integer))
        info.AddValue("yPos", Me.Location.Y, GetType(Integer))
        info.AddValue("mode", Me._Mode, GetType(Integer))
        info.AddValue("zoom", Me._Zoom, GetType(Single))
    End Sub

    ''' <summary>
    ''' Repeats the normal constructor setup, then restores the saved values. A missing "zoom" entry
    ''' makes GetValue throw, and the Try falls back to SIZE_NORMAL. The zoom is written to _Zoom
    ''' directly, skipping the property's range check, and pSetZoom ignores values below 0.5.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New()
        InitializeComponent()

        Me.DoubleBuffered = True
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.BackColor = Color.Transparent

        Me.rectBorder.BackColor = DEFAULT_ORPHAN_BACK_COLOR
        Me.rectBorder.BorderColor = DEFAULT_ORPHAN_BACK_COLOR
        Me.rectSrc.BackColor = DEFAULT_ORPHAN_BACK_COLOR
        Me.rectGain.BackColor = DEFAULT_ORPHAN_BACK_COLOR
        Me.rectSrc.BorderColor = DEFAULT_ORPHAN_BACK_COLOR
        Me.rectGain.BorderColor = DEFAULT_ORPHAN_BACK_COLOR

        ' A restored widget also starts as a missing zone until Exists is set.
        pSetNonExistState()
        pSaveDefaultMeasures()

        Me.ZoneId = CType(info.GetValue("zoneId", GetType(String)), String)
        Me.Location = New Point(DirectCast(info.GetValue("xPos", GetType(Integer)), Integer), DirectCast(info.GetValue("yPos", GetType(Integer)), Integer))
        Me.WidgetMode = CType(DirectCast(info.GetValue("mode", GetType(Single)), Single), eZoneWidgetMode)
        Try
            _Zoom = DirectCast(info.GetValue("zoom", GetType(Single)), Single)
        Catch ex As Exception
            _Zoom = SIZE_NORMAL
        End Try

        ' The location is restored before zooming, but pPositionCorrection inside pSetZoom does
        ' nothing while the control has no parent.
        pSetZoom(_Zoom)

    End Sub
#End Region 'Serialization

#Region "Methods Blink & Renderizing (Independent)"

    ''' <summary>
    ''' Runs the blink synchronously on the caller's thread.
    ''' </summary>
    Public Sub pBlink()
        thrBlink()
    End Sub

    ''' <summary>
    ''' The Static flag is kept per instance and turns away a nested call while a blink is in
    ''' progress. The control is hidden and shown twice, with sleeps that block the calling thread,
    ''' and it always ends visible.
    ''' </summary>
    Public Sub thrBlink()
        Static pIsExecuting As Boolean = False
        If pIsExecuting Then
            Exit Sub
        Else
            pIsExecuting = True
            System.Threading.Thread.Sleep(cBLINK_LAPSE)
            Me.Visible = False
            System.Threading.Thread.Sleep(cBLINK_LAPSE)
            Me.Visible = True
            System.Threading.Thread.Sleep(cBLINK_LAPSE)

            Me.Visible = False

            System.Threading.Thread.Sleep(cBLINK_LAPSE)
            Me.Visible = True

            pIsExecuting = False
        End If
    End Sub

    ''' <summary>
    ''' Any exception raised while assigning the renderer is swallowed, leaving the previous
    ''' renderer in place.
    ''' </summary>
    Public Sub pMenuRenderer(ByVal r As ToolStripRenderer)
        Try
            cmsZW.Renderer = r
        Catch ex As Exception

        End Try
    End Sub

#End Region 'Methods Blink & Renderizing

#Region "Methods Graphic (independent)"

    Private Sub ZoneWidget2_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
    End Sub

    ''' <summary>
    ''' Sets visibility and colours only; repainting happens through the shape properties and the
    ''' ResumePaint calls in the setters. Exceptions here are swallowed, so a failure leaves the
    ''' shapes partly updated.
    ''' </summary>
    Private Sub pCheckStatus()

        Try

            If _Exist Then
                Me.rectBorder.BackColor = DEFAULT_BACK_COLOR

                Me.rectName.Visible = True
                Me.rectGain.Visible = True
                Me.rectSrc.Visible = True
                Me.rectSrcId.Visible = True
                Me.rectSrcIcon.Visible = True

                Me.rectSrc.BackColor = Color.White
                Me.rectGain.BackColor = Color.White
                Me.rectSrc.BorderColor = DEFAULT_BORDER_COLOR
                Me.rectSrcId.BorderColor = Color.Transparent
                Me.rectSrcIcon.BorderColor = Color.Transparent
                Me.rectGain.BorderColor = Color.White
                'MOSTRAR SELECCION
                If _Selected Then
                    Me.rectBackBorder.BorderWidth = cBORDER_WIDTH_SELECTED
                    Me.rectBackBorder.BorderColor = _defaultSelectionColor
                    Me.rectName.BackColor = _defaultSelectionColor
                Else
                    Me.rectBackBorder.BorderWidth = cBORDER_WIDTH_NORMAL
                    Me.rectBackBorder.BorderColor = DEFAULT_BORDER_COLOR
                    Me.rectName.BackColor = Color.Transparent
                End If


                Me.rectBackBorder.Visible = True

                ' Icons come from the project resources, one image per source type.
                Select Case _SrcType

                    Case eSourceType.None
                        Me.rectSrcIcon.BackgroundImage = Nothing

                    Case eSourceType.BGM
                        Me.rectSrcIcon.BackgroundImage = My.Resources.ico_source_music
                    Case eSourceType.EVAC
                        Me.rectSrcIcon.BackgroundImage = My.Resources.ico_source_evac1
                    Case eSourceType.MicPA
                        Me.rectSrcIcon.BackgroundImage = My.Resources.ico_source_mic_pa
                    Case eSourceType.MicPTT
                        Me.rectSrcIcon.BackgroundImage = My.Resources.ico_source_mic_ptt
                    Case eSourceType.MSG
                        Me.rectSrcIcon.BackgroundImage = My.Resources.ico_source_msg
                    Case Else
                        Me.rectSrcIcon.BackgroundImage = Nothing
                End Select

            Else ' if _Exist Then
                pSetNonExistState()
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Used both before the zone exists and when it stops existing. The gain, source, number and
    ''' icon shapes are hidden, but rectName and rectBorder stay visible, so a missing zone shows
    ''' only its "#NN" header on a grey body.
    ''' </summary>
    Private Sub pSetNonExistState()

        Me.rectBorder.BackColor = DEFAULT_ORPHAN_BACK_COLOR

        'MOSTRAR SELECCION
        If _Selected Then
            Me.rectBackBorder.BorderWidth = cBORDER_WIDTH_SELECTED
            Me.rectBackBorder.BorderColor = _defaultSelectionColor
            Me.rectName.BackColor = _defaultSelectionColor
        Else
            Me.rectBackBorder.BorderWidth = cBORDER_WIDTH_NORMAL
            Me.rectBackBorder.BorderColor = DEFAULT_BORDER_COLOR
            Me.rectName.BackColor = Color.Transparent
        End If
        Me.rectBackBorder.Visible = True

        Me.rectSrcIcon.BackgroundImage = Nothing

        Me.rectGain.BorderColor = DEFAULT_ORPHAN_BACK_COLOR
        Me.rectSrc.BorderColor = DEFAULT_ORPHAN_BACK_COLOR
        Me.rectGain.BackColor = DEFAULT_ORPHAN_BACK_COLOR
        Me.rectSrc.BackColor = DEFAULT_ORPHAN_BACK_COLOR

        Me.rectGain.Visible = False
        Me.rectSrc.Visible = False
        Me.rectSrcId.Visible = False
        Me.rectSrcIcon.Visible = False


    End Sub

    ''' <summary>
    ''' Pulls the control back inside its parent's client size. With a parent 500 wide, a width of
    ''' 120 and X = 400, the check 400 + 119 &gt; 500 moves X to 380. The right and bottom checks
    ''' run last, so a control larger than its parent ends with a negative X or Y.
    ''' </summary>
    Sub pPositionCorrection()
        If Me.Parent Is Nothing Then Exit Sub

        Dim fixed As Boolean = False
        Dim fixX As Integer = Me.Location.X
        Dim fixY As Integer = Me.Location.Y

        If fixX < 0 Then
            fixX = 0
            fixed = True
        End If

        If fixY < 0 Then
            fixY = 0
            fixed = True
        End If

        If fixX + Me.Width - 1 > Me.Parent.Size.Width Then
            fixX = Me.Parent.Size.Width - Me.Width
            fixed = True
        End If

        If fixY + Me.Height - 1 > Me.Parent.Size.Height Then
            fixY = Me.Parent.Size.Height - Me.Height
            fixed = True
        End If

        If fixed Then
            Me.Location = New Point(fixX, fixY)
        End If

    End Sub

    ''' <summary>
    ''' One handler paints every shape. Each branch only picks the text, brush and font size for its
    ''' sender, or draws its own geometry; the shared block below then draws any text. The gain ring
    ''' and text rectangles add the shape's Location, Left and Top, so drawing uses shape container
    ''' coordinates.
    ''' </summary>
    Private Sub Shapes_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles rectBorder.Paint, rectName.Paint, rectSrcId.Paint, rectSrc.Paint, rectGain.Paint, rectSrcIcon.Paint, rectSrcId.Paint
        Me.SuspendLayout()

        e.Graphics.SmoothingMode = SmoothingMode.HighQuality

        Dim isBold As Boolean = False

        Dim fontSize As Single = cFONT_SIZE_DEFAULT
        Dim fontBrush As SolidBrush = Nothing
        Dim labelText As String = String.Empty
        Dim strFormat As New StringFormat
        Dim hAlign As StringAlignment = StringAlignment.Center
        Dim vAlign As StringAlignment = StringAlignment.Center

        If sender.Equals(Me.rectBorder) Then
            #Region "Pintado de Area Desplazamiento Centro"
            Dim RectBorderBrush As Brush = Nothing

            ' Traces the lower half of rectBorder with rounded bottom corners, shifted by 1 pixel.
            ' With Height 60 and CornerRadius 8, the path starts at y = 31 and the corner arcs sit
            ' in 16×16 boxes whose top is at y = 45.
            Dim borderPath As GraphicsPath = New GraphicsPath()
            borderPath.AddLine(New Point(1, Me.rectBorder.Height / 2 + 1), New Point(Me.rectBorder.Width + 1, Me.rectBorder.Height / 2 + 1))
            borderPath.AddLine(New Point(Me.rectBorder.Width + 1, Me.rectBorder.Height / 2 + 1), New Point(Me.rectBorder.Width + 1, Me.rectBorder.Height - Me.rectBorder.CornerRadius + 1))
            borderPath.AddArc(Me.rectBorder.Width - Me.rectBorder.CornerRadius * 2 + 1, Me.rectBorder.Height - Me.rectBorder.CornerRadius * 2 + 1, Me.rectBorder.CornerRadius * 2, Me.rectBorder.CornerRadius * 2, 0, 90)
            borderPath.AddLine(New Point(Me.rectBorder.Width - Me.rectBorder.CornerRadius + 1, Me.rectBorder.Height + 1), New Point(Me.rectBorder.CornerRadius + 1, Me.rectBorder.Height + 1))
            borderPath.AddArc(1, Me.rectBorder.Height - Me.rectBorder.CornerRadius * 2 + 1, Me.rectBorder.CornerRadius * 2, Me.rectBorder.CornerRadius * 2, 90, 90)
            borderPath.AddLine(New Point(1, Me.rectBorder.Height - Me.rectBorder.CornerRadius + 1), New Point(1, Me.rectBorder.Height / 2 + 1))

            ' Fill priority: a missing zone is grey; otherwise DIS, then EMG, then FLT, then
            ' white. A zone with both EMG and FLT set is drawn red.
            If Not _Exist Then

                RectBorderBrush = New SolidBrush(DEFAULT_ORPHAN_BACK_COLOR)

            Else 'if _exist then

                If _DIS Then
                    RectBorderBrush = New SolidBrush(DEFAULT_DIS_BACK_COLOR)
                Else
                    If _EMG Then
                        RectBorderBrush = New SolidBrush(DEFAULT_EMG_BACK_COLOR)
                    Else
                        If _FLT Then
                            RectBorderBrush = New SolidBrush(DEFAULT_FLT_BACK_COLOR)
                        Else
                            RectBorderBrush = New SolidBrush(DEFAULT_BACK_COLOR)
                        End If
                    End If
                End If

            End If ' if _exist then

            e.Graphics.FillPath(RectBorderBrush, borderPath)

            borderPath.Dispose()

            RectBorderBrush.Dispose()
            #End Region

        ElseIf sender.Equals(Me.rectGain) Then
            ' The ring is skipped for a missing zone, or when both limits equal SByte.MinValue
            ' (-128).
            If _Exist AndAlso Not ((_GainMax = _GainMin) And (_GainMax <= SByte.MinValue)) Then
                #Region "Pintado de Trafo Ganancia"
                ' The pen width scales with zoom (4 at 1.0, 6 at 1.5). arcRect is inset by half
                ' the pen width so the stroke stays inside rectGain.
                Dim gainArcWidth As Single = cARC_GAIN_WIDTH * _Zoom
                'Gain Outer 
                Dim arcBorderTranslate As Single = cARC_GAIN_WIDTH * _Zoom / 2

                Dim arcRect As Rectangle = New Rectangle((Me.rectGain.Location.X + arcBorderTranslate), (Me.rectGain.Location.Y + arcBorderTranslate), Me.rectGain.Width - gainArcWidth, Me.rectGain.Height - gainArcWidth)

                Dim bluePen As New Pen(Brushes.Blue, gainArcWidth)
                Dim greyPen As New Pen(Brushes.LightGray, gainArcWidth)

                ' CInt widens before subtracting so the SByte range cannot overflow (127 - (-128)
                ' = 255). The blue sweep is 250 / (max - min) × (gain - min): limits -60 and 0
                ' with gain -30 give 125°. Muted gives 0°, and equal limits give the full 250°.
                Dim gainMaxMinDiff As Integer = CInt(_GainMax) - _GainMin
                Dim gainValMinDif As Integer = CInt(_Gain) - _GainMin
                Dim arcGainTranslate As Single = 0
                If _Mute Then
                    arcGainTranslate = 0
                Else
                    If _GainMin = _GainMax Then
                        arcGainTranslate = cARC_GAIN_MAX
                    Else
                        arcGainTranslate = cARC_GAIN_MAX / gainMaxMinDiff * gainValMinDif
                    End If
                End If

                ' A white disc inset by one pen width clears the centre before the arcs and the
                ' number are drawn.
                e.Graphics.FillEllipse(Brushes.White, Me.rectGain.Location.X + gainArcWidth, Me.rectGain.Location.Y + gainArcWidth, Me.rectGain.Width - gainArcWidth - gainArcWidth, Me.rectGain.Height - gainArcWidth - gainArcWidth)
                ' The grey arc starts where the blue arc ends, so together the two always cover
                ' exactly 250°.
                e.Graphics.DrawArc(greyPen, arcRect, cARC_GAIN_START + arcGainTranslate, cARC_GAIN_MAX - arcGainTranslate) 'Fondo gris
                e.Graphics.DrawArc(bluePen, arcRect, cARC_GAIN_START, arcGainTranslate)

                bluePen.Dispose()
                greyPen.Dispose()
                ' A muted zone shows the mute icon inset by two pen widths and no number.
                ' Otherwise the gain text is queued for the shared text block at 6.25 pt bold.
                If _Mute Then
                    e.Graphics.DrawImage(My.Resources.ico_zone_mute, Me.rectGain.Location.X + gainArcWidth + gainArcWidth, Me.rectGain.Location.Y + gainArcWidth + gainArcWidth, Me.rectGain.Width - gainArcWidth - gainArcWidth - gainArcWidth - gainArcWidth, Me.rectGain.Height - gainArcWidth - gainArcWidth - gainArcWidth - gainArcWidth)
                Else
                    labelText = String.Format("{0}", _Gain)
                    fontBrush = New SolidBrush(Color.Black)
                    fontSize = 6.25!
                    isBold = True
                End If

                #End Region
            End If

        ElseIf sender.Equals(Me.rectName) Then

            If _Exist Then
                #Region "Pintado de Cabecera Nombre y Selección"
                ' A blank name falls back to the id with at least two digits: 7 gives "#07" and
                ' 123 gives "#123". The size then follows the length: "Lobby" (5) is 13 pt, "Main
                ' Hall" (9) is 9 pt, up to 20 characters is 8 pt, and longer text is 7 pt.
                If _Name.Trim <> String.Empty Then
                    labelText = String.Format("{0}", _Name)
                Else
                    labelText = String.Format("#{0:D2}", _ZoneId)
                End If

                If _DIS Then
                    fontBrush = New SolidBrush(Color.DarkGray)
                Else
                    fontBrush = New SolidBrush(Color.Black)
                End If
                If labelText.Length <= 5 Then
                    fontSize = cFONT_SIZE_ID_BIG
                ElseIf labelText.Length <= 10 Then
                    fontSize = cFONT_SIZE_DEFAULT
                ElseIf labelText.Length <= 20 Then
                    fontSize = 8
                Else
                    fontSize = 7
                End If
                isBold = True

                #End Region 'Pintado de cabecera

            Else 'If _Exist

                #Region "Pintado de Cabecera Nombre y Selección"

                ' A missing zone always shows its id, never the name, at a fixed 10 pt.
                labelText = String.Format("#{0:D2}", _ZoneId)

                fontBrush = New SolidBrush(Color.Black)
                fontSize = 10
                isBold = True
                #End Region 'Pintado de cabecera

            End If

        ElseIf sender.Equals(Me.rectSrcId) Then
            If _Exist Then
                #Region "Pintado de Num Entrada"

                ' _Src must parse as a Byte (0 to 255). A blank value, "0" or any other text leaves
                ' the number empty, so no text is drawn.
                Dim srcNum As Byte
                If (_Src.Trim <> String.Empty AndAlso Byte.TryParse(_Src, srcNum) AndAlso srcNum > 0) Then
                    labelText = _Src
                End If

                ' The brush and size are set even when labelText stayed empty; the shared block
                ' then draws nothing.
                fontBrush = New SolidBrush(Color.Black)
                fontSize = 8

                isBold = True

                #End Region
            End If
        End If

        ' Draws text only when a branch produced a label. The rectangle is the sender's bounds,
        ' widened by 3, moved down 1 and shrunk 1 on every side. The gain label gets 5 extra
        ' pixels on each side so longer values such as "-100" fit.
        Dim usrFont As Font = Nothing

        If labelText <> String.Empty Then

            Dim stringRect As Rectangle = New Rectangle(sender.Left - 1, sender.Top - 1, sender.Width + 3, sender.Height)

            stringRect.Offset(0, 1)
            stringRect.Inflate(-1, -1)
            If sender.Equals(Me.rectGain) Then stringRect.Inflate(5, 0)

            If isBold Then
                ' The font size is scaled by zoom here, so a branch's 8 pt at zoom 1.5 is
                ' requested as 12 pt.
                usrFont = CustomFontBold.GetInstance(fontSize * _Zoom, Drawing.FontStyle.Bold)
            Else
                usrFont = CustomFont.GetInstance(fontSize * _Zoom, Drawing.FontStyle.Regular)
            End If

            ' NoClip lets text run past the rectangle instead of being cut off at its edge.
            strFormat.FormatFlags = StringFormatFlags.NoClip
            strFormat.Alignment = hAlign
            strFormat.LineAlignment = vAlign
            e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            e.Graphics.DrawString(labelText, usrFont, fontBrush, stringRect, strFormat)
        End If

        ' Disposes the StringFormat, brush and font used in this call, so no GDI+ objects are held
        ' between paints.
        If strFormat IsNot Nothing Then
            strFormat.Dispose()
            strFormat = Nothing
        End If
        labelText = Nothing
        If fontBrush IsNot Nothing Then
            fontBrush.Dispose()
            fontBrush = Nothing
        End If
        If usrFont IsNot Nothing Then
            usrFont.Dispose()
            usrFont = Nothing
        End If
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Sets smoothing only for the control's own surface; each shape sets HighQuality in
    ''' Shapes_Paint.
    ''' </summary>
    Private Sub ZoneWidget2_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
    End Sub

#End Region 'Methods Graphic

#Region "Relative to zoom"

    ''' <summary>
    ''' Must run at zoom 1 right after InitializeComponent, since these values are the base for all
    ''' scaling. Shapes are read late-bound by name, and Dictionary.Add throws if two shapes share a
    ''' name.
    ''' </summary>
    Private Sub pSaveDefaultMeasures()
        Me._DefaultSizeMain = Me.Size

        Me._DefaultSizes = New Generic.Dictionary(Of String, Object)
        Me._DefaultLocations = New Generic.Dictionary(Of String, Object)
        For Each shape In Me.ShapeContainer1.Shapes
            _DefaultSizes.Add(shape.name, shape.size)
            _DefaultLocations.Add(shape.name, shape.location)
        Next
    End Sub

    ''' <summary>
    ''' Scales from the saved defaults, not from the current size, so rounding never accumulates. A
    ''' 120×80 default at 0.75 becomes 90×60 and returns to exactly 120×80 at 1.0. Zoom factors
    ''' below 0.5 leave everything unchanged.
    ''' </summary>
    Private Sub pSetZoom(z As Single)

        If z >= 0.5 Then

            Me.Size = New Point(_DefaultSizeMain.X * z, _DefaultSizeMain.Y * z)

            For Each savedLocation In _DefaultLocations

                ' Looks each saved name up in the live collection; a shape that is no longer
                ' present is skipped.
                Dim shapeIdx As Integer = Me.ShapeContainer1.Shapes.IndexOfKey(savedLocation.Key)
                If shapeIdx >= 0 Then

                    Dim savedSize = _DefaultSizes(savedLocation.Key)
                    ' Sizes round up and locations round down, so scaled shapes do not leave gaps
                    ' between neighbours.
                    Me.ShapeContainer1.Shapes(shapeIdx).size = New Point(Math.Ceiling(savedSize.width * z), Math.Ceiling(savedSize.height * z))
                    Me.ShapeContainer1.Shapes(shapeIdx).location = New Point(Math.Floor(savedLocation.Value.X * z), Math.Floor(savedLocation.Value.Y * z))

                End If

            Next

            ' rectBorder is resized from the new control size rather than its own scaled size,
            ' keeping a 3-pixel margin.
            Me.rectBorder.Height = Me.Height - 3
            Me.rectBorder.Width = Me.Width - 3

            ' A selected tile's back border starts at the origin and spans the whole control with
            ' the wide pen; an unselected one is inset by 1 pixel.
            If _Selected Then
                Me.rectBackBorder.Location = New Point(0, 0)
                Me.rectBackBorder.Height = Me.Height - 1
                Me.rectBackBorder.Width = Me.Width - 1
                Me.rectBackBorder.BorderWidth = cBORDER_WIDTH_SELECTED
            Else
                Me.rectBackBorder.Location = New Point(1, 1)
                Me.rectBackBorder.Height = Me.Height - 3
                Me.rectBackBorder.Width = Me.Width - 3
                Me.rectBackBorder.BorderWidth = cBORDER_WIDTH_NORMAL
            End If

            ' Resizing can push the control past its parent's edge, so it is clamped back inside.
            pPositionCorrection()

        End If

    End Sub

    ''' <summary>
    ''' Splits the gain range into five thresholds, each rounded up. Limits -60 and 0 give a step of
    ''' 12: -60, -48, -36, -24, -12. Limits -7 and 0 give a step of 1.4: -7, -5, -4, -2, -1. Equal
    ''' limits set all five steps to the limit.
    ''' </summary>
    Private Sub pUpdateGainSteps()
        If (_GainMax = _GainMin) Then
            _GainStep1 = _GainMax
            _GainStep2 = _GainMax
            _GainStep3 = _GainMax
            _GainStep4 = _GainMax
            _GainStep5 = _GainMax
        Else
            Dim div As Single = (CSng(_GainMax) - CSng(_GainMin)) / 5
            _GainStep1 = _GainMin
            _GainStep2 = Math.Ceiling(_GainMin + div)
            _GainStep3 = Math.Ceiling(_GainMin + div + div)
            _GainStep4 = Math.Ceiling(_GainMin + div + div + div)
            _GainStep5 = Math.Ceiling(_GainMin + div + div + div + div)
        End If
    End Sub

#End Region

#Region "Zoom & Gain Context Menu"

    ''' <summary>
    ''' Refresh repaints at once. The Zoom setter ignores a size already in use, so the refresh is
    ''' the only visible effect in that case.
    ''' </summary>
    Private Sub SmallSizeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SmallSizeToolStripMenuItem.Click
        Me.Zoom = SIZE_SMALL
        Me.Refresh()
    End Sub

    Private Sub NormalSizeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NormalSizeToolStripMenuItem.Click
        Me.Zoom = SIZE_NORMAL
        Me.Refresh()
    End Sub

    Private Sub LargeSizeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LargeSizeToolStripMenuItem.Click
        Me.Zoom = SIZE_LARGE
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' The menu opens only while ConfigMode is on; otherwise the Opening event is cancelled.
    ''' </summary>
    Private Sub cmsZW_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsZW.Opening
        e.Cancel = Not _configMode
    End Sub

#End Region 'Zoom & Gain Context Menu

#End Region 'Methods (Independent)

End Class
