' Hosts a set of zone maps in a dockable document window, one map form per tab, and keeps their
' zone widgets in step with device data passed in from outside. pUpdateZones receives zone, source
' and CobraNet source arrays, copies each zone's state onto the matching ZoneWidget2 on every map,
' and picks each tab's icon from emergency and fault flags. Zone selection runs both ways: a map's
' evSelectZones is mirrored onto all maps and re-raised as evZoneSelectionChanged, and callers
' push selections in through pSelectZones. After a local mute or gain change, a one-shot timer
' delays the refresh request, and while it runs, selected widgets keep their local gain and mute.
' The layout persists as data contract XML through GetPersistString and New(paramString). Each map
' is stored under its name in NEOsystemParams.zoneMaps, and tab text is that name plus trailing
' padding, so every lookup by tab text trims first.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.Math
Imports System.Threading
Imports MELDAREL.Device.VASbridge

''' <summary>
''' Dock panel document that owns the map tabs, the shared map properties dialog and the
''' delayed-refresh timer.
''' </summary>
Public Class frmSystemZoneMaps
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

#Region "Variables"
    ' Const
    Const cTMR_ZN_VOL_CHANGE_INIT As Integer = 500 ' таймер обновления канала после любого ручного изменения == 0.5 секунды
    Const cTMR_ZN_VOL_CHANGE_RUN As Integer = 50 ' таймер обновления канала после начала ручного изменения == 0.05 секунды
    ''' <summary>
    ''' Base delay in milliseconds before a refresh is requested after pMuteZones or pGainZones;
    ''' each zone in the system adds 2 ms to it.
    ''' </summary>
    Const cTMR_SAFE_ZN_UPDATE_INTERVAL As Integer = 2000

    ''' <summary>
    ''' When True, FormClosing asks for confirmation if any map tab exists; pCloseZoneMaps clears it
    ''' so the form closes without asking.
    ''' </summary>
    Private _CloseWarning As Boolean = True

    ' system devices
    Dim zns() As VASbridge.Zone = {} ' zones
    Dim srcs() As VASbridge.AudioSource = {}, srcsCN() As VASbridge.AudioSource = {} ' sources (regular and CobraNet)
    Dim _selectedZones() As UInt16 = {}
    Private _firstConnect As Boolean = True

    ' update stuff
    Private _needUpdate As Boolean = False
    ''' <summary>
    ''' Backing fields for the ConnectionActive, SystemConnected and OnDate properties; the shown
    ''' code sets them only through their initializers.
    ''' </summary>
    Private _connectionActive As Boolean = False
    Private _connected As Boolean = False
    Private _onDate As Boolean = False

    Private _model As String = String.Empty
    Private wzDragging As Boolean = False
    Private wzStartX As Integer
    Private wzStartY As Integer

    ' events
    Public Event evZoneSelectionChanged(ByVal idZns() As UInt16)
    ''' <summary>
    ''' Raised by pNeedUpdate to ask the owner for fresh zone data: on load, on tab change, after
    ''' adding zones and when the refresh timer elapses.
    ''' </summary>
    Public Event evZoneListUpdateRequest()
    ''' <summary>
    ''' Extended style seen on the first CreateParams read; -1 means it has not been captured yet.
    ''' It lets composited mode be switched off by restoring the exact original value.
    ''' </summary>
    Private _originalExStyle = -1
    ''' <summary>
    ''' Read by CreateParams, so a change takes effect only the next time WinForms reads
    ''' CreateParams, for example when the handle is created.
    ''' </summary>
    Private _enable_WS_EX_COMPOSITED As Boolean = True

    ' map others
    Private zoneMapGridSize As Integer = 10
    Private _firstZoneUpdate As Boolean = True
    ''' <summary>
    ''' One properties dialog reused for both adding and editing maps; it is refilled before each
    ''' ShowDialog and closed in FormClosed.
    ''' </summary>
    Private ZoneMapProperties As frmMapProperties

    ' active state (config mode or normal)
    Private _configMode As Boolean = False
    Private _EmgMode As Boolean = False
    ''' <summary>
    ''' System.Timers.Timer raises Elapsed off the UI thread, so its handler marshals through
    ''' pRequestZonesUpdate. While it is enabled, pUpdateZones leaves the gain and mute of selected
    ''' widgets unchanged.
    ''' </summary>
    Private WithEvents tmrSafeZonesUpdate As System.Timers.Timer

    ''' <summary>
    ''' Created in pFormInitCommon and disposed in FormClosed.
    ''' </summary>
    Private _mtxNeedUpdate As Mutex = Nothing

    ' customization
    Public NEOsystemParams As clsNEOsystemParams = New clsNEOsystemParams

#End Region

#Region "Initialization and destruction"

    ''' <summary>
    ''' Starts with an empty map dictionary and volume controls shown; no tabs are created, so the
    ''' window opens with no maps.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        pFormInitCommon()

        ' Add any initialization after the InitializeComponent() call.

        NEOsystemParams.zoneMaps = New Dictionary(Of String, frmZoneMap)
        NEOsystemParams.showVolumeControls = True

        Me.BringToFront()

    End Sub
    ''' <summary>
    ''' Same as the parameterless constructor, but also records the device IP address in the saved
    ''' parameters.
    ''' </summary>
    Public Sub New(ip As System.Net.IPAddress)

        ' This call is required by the designer.
        InitializeComponent()

        pFormInitCommon()

        ' Add any initialization after the InitializeComponent() call.

        NEOsystemParams.ip = ip
        NEOsystemParams.zoneMaps = New Dictionary(Of String, frmZoneMap)
        NEOsystemParams.showVolumeControls = True

        Me.BringToFront()

    End Sub
    ''' <summary>
    ''' Rebuilds the tabs from XML in the form GetPersistString writes after its comma. Passing
    ''' Nothing starts with fresh parameters and no maps.
    ''' </summary>
    Public Sub New(paramString As String)

        ' This call is required by the designer.
        InitializeComponent()

        pFormInitCommon()

        ' Add any initialization after the InitializeComponent() call.

        ' read system params
        If paramString IsNot Nothing Then

            ' The known-type list lets the serializer read widget arrays, the widget mode enum and
            ' map bitmaps. It must stay identical to the list in GetPersistString, or saved
            ' layouts will not round-trip.
            ' XML, not JSON: Mono's JSON reader cannot read ISerializable types (maps, widgets, bitmaps).
            Dim serializer As New DataContractSerializer(GetType(clsNEOsystemParams), {GetType(ZoneWidget2.ZoneWidget2()), GetType(ZoneWidget2.ZoneWidget2.eZoneWidgetMode), GetType(Bitmap)})
            ' The text is encoded as UTF-8 into a memory stream, which must be rewound to 0 before
            ' ReadObject; otherwise the reader would start at the end of the stream.
            Dim stream As New System.IO.MemoryStream
            Dim buffer() As Byte = New UTF8Encoding().GetBytes(paramString)
            stream.Write(buffer, 0, buffer.Length)
            Dim sw As New System.IO.StreamWriter(stream)
            stream.Position = 0
            Dim savedParams As clsNEOsystemParams = DirectCast(serializer.ReadObject(stream), clsNEOsystemParams)
            stream.Close()
            stream = Nothing
            buffer = Nothing
            sw.Close()
            serializer = Nothing
            ' Replaces the parameters wholesale, so ip, selectedTab and showVolumeControls now
            ' come from the XML rather than from the field initializer.
            NEOsystemParams = savedParams

        Else

            NEOsystemParams = New clsNEOsystemParams

        End If

        ' Data contract deserialization runs no constructors or field initializers, so zoneMaps is
        ' Nothing when the XML has no maps. It is replaced with an empty dictionary so later code
        ' can enumerate it.
        If NEOsystemParams.zoneMaps IsNot Nothing Then
            ' Each restored map is wired and hosted exactly as in btnAddZoneMap_Click, so restored
            ' and newly created tabs behave the same.
            For Each map As frmZoneMap In NEOsystemParams.zoneMaps.Values

                ' Subscribing here is what lets a restored map report selection and property-edit
                ' requests to this form.
                AddHandler map.evSelectZones, AddressOf hZoneMapZoneSelect
                AddHandler map.evEditMapProperties, AddressOf hZoneMapEditProperties

                ' add map tab
                Dim mapTab As TabPage = New TabPage

                ' Image indexes follow the order the images are added in Load: 0 list, 1 normal
                ' map, 2 fault, 3 emergency.
                mapTab.ImageIndex = 1
                mapTab.BorderStyle = BorderStyle.None
                mapTab.ForeColor = Color.Black
                ' The handler is attached before Text is set so the first name gets its trailing
                ' padding too; the map name itself stays unpadded.
                AddHandler mapTab.TextChanged, AddressOf tpZones_TextChanged
                mapTab.Text = map.Text ' имя 
                mapTab.ToolTipText = mapTab.Text.Trim
                ' Tag holds bit flags for the tab control's drawing; cTAG_SELECTED_ITEMS is added
                ' and removed later as the map's selection changes.
                mapTab.Tag = TabControlCustom3.cTAG_NOTHING

                ' add map name
                map.TopLevel = False
                ' TopLevel was cleared just above, which WinForms requires before a Form can be
                ' added to another control's Controls collection.
                map.Visible = True
                tcZoneMaps.TabPages.Add(mapTab)

                ' Add Zone Map to tc
                mapTab.Padding = New Padding(3, 3, 3, 3)
                mapTab.Margin = New Padding(3, 3, 3, 3)
                mapTab.Controls.Add(map)
                map.Dock = DockStyle.Fill
                map.Margin = New Padding(0, 0, 0, 0)
                map.Padding = New Padding(0, 0, 0, 0)
                mapTab.Show()

                ' The 3-pixel margins set before adding the map are reset to zero once the tab is
                ' shown.
                mapTab.Left = 0
                mapTab.Top = 0
                mapTab.Margin = New Padding(0)
                mapTab.Padding = New Padding(0)

            Next
        Else
            NEOsystemParams.zoneMaps = New Dictionary(Of String, frmZoneMap)
        End If

        ' The saved index is applied only while it is below the tab count, so a saved index past
        ' the last restored tab leaves the default selection.
        If NEOsystemParams.selectedTab < tcZoneMaps.TabCount Then tcZoneMaps.SelectedIndex = NEOsystemParams.selectedTab
        ' Enables the map and zone buttons only when at least one tab was restored.
        pUpdateZoneMapEditControls()

        Me.BringToFront()

    End Sub

    ''' <summary>
    ''' Shared by every constructor and run right after InitializeComponent, because it changes
    ''' designer-created controls such as tcZoneMaps.
    ''' </summary>
    Private Sub pFormInitCommon()

        _mtxNeedUpdate = New Mutex

        ' timers init
        tmrSafeZonesUpdate = New System.Timers.Timer()
        ' The timer is created stopped; only pMuteZones and pGainZones start it, and the Elapsed
        ' handler stops it again, so it fires once per start.
        tmrSafeZonesUpdate.Interval = cTMR_SAFE_ZN_UPDATE_INTERVAL

        Me.DoubleBuffered = True

        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)

        Me.Font = CustomFont.GetInstance(8.75, FontStyle.Regular)
        tcZoneMaps.Font = CustomFont.GetInstance(8.75, FontStyle.Regular)

        ' The close button stays hidden outside config mode; pSetConfigMode shows it. The window
        ' may dock only in the document area.
        Me.CloseButton = False
        Me.CloseButtonVisible = False
        Me.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.Document

        ZoneMapProperties = New frmMapProperties()

        Me.Icon = OEM.cIMG_APP_ICON

    End Sub

    ''' <summary>
    ''' Builds a fresh parameter object instead of serializing NEOsystemParams directly, so the
    ''' saved dictionary is filled in the current visual tab order, which config mode lets the user
    ''' change by dragging.
    ''' </summary>
    Protected Overrides Function GetPersistString() As String

        Dim s As String = MyBase.GetPersistString
        Dim stream As New System.IO.MemoryStream
        ' XML, as read back in New(paramString).
        Dim serializer As New DataContractSerializer(GetType(clsNEOsystemParams), {GetType(ZoneWidget2.ZoneWidget2()), GetType(ZoneWidget2.ZoneWidget2.eZoneWidgetMode), GetType(Bitmap)})
        Dim wNSP As New clsNEOsystemParams
        wNSP.ip = NEOsystemParams.ip
        wNSP.zoneMaps = New Dictionary(Of String, frmZoneMap)
        For i As Integer = 0 To tcZoneMaps.TabCount - 1
            ' The key is the tab text with its padding trimmed off; Item throws if that name is
            ' missing from zoneMaps, so tab names and dictionary keys must stay in sync.
            Dim wKey As String = tcZoneMaps.TabPages.Item(i).Text.Trim
            wNSP.zoneMaps.Add(wKey, NEOsystemParams.zoneMaps.Item(wKey))
        Next
        ' SelectedIndex is -1 when there are no tabs, and the restoring constructor then applies
        ' it only if it is below the tab count.
        wNSP.selectedTab = tcZoneMaps.SelectedIndex
        wNSP.showVolumeControls = NEOsystemParams.showVolumeControls
        serializer.WriteObject(stream, wNSP)

        ' Rewinds the stream so the reader returns the whole XML document just written.
        stream.Position = 0
        Dim sr As New System.IO.StreamReader(stream) ' you should use streamreader
        Dim xml As String
        xml = sr.ReadToEnd
        stream.Close()
        stream = Nothing
        sr.Close()
        ' The persist string is the base DockContent persist string, a comma, then the XML of the
        ' maps, selected tab and volume flag.
        s &= "," & xml
        serializer = Nothing

        Return s

    End Function

    ''' <summary>
    ''' Releases what this form created outside the designer: the properties dialog, the timer and
    ''' the mutex.
    ''' </summary>
    Private Sub frmSystemZoneMaps_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        If ZoneMapProperties IsNot Nothing Then ZoneMapProperties.Close()
        ' A pending update request would otherwise fire on the closed form.
        tmrSafeZonesUpdate.Stop()
        tmrSafeZonesUpdate.Dispose()
        If _mtxNeedUpdate IsNot Nothing Then
            _mtxNeedUpdate.Dispose()
            _mtxNeedUpdate = Nothing
        End If

    End Sub

#End Region

#Region "Form stuff"

    ''' <summary>
    ''' Sets toolbar renderers and fonts, applies the current config mode and selection color, and
    ''' loads the tab icons. It then requests zone data for the now-populated tabs.
    ''' </summary>
    Private Sub frmSystemZoneMaps_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        turnOn_WS_EX_COMPOSITED()

        tsZones.Renderer = New CustomMenuStripRenderer(New clsDefaultColorScheme)
        tsZonesConfig.Renderer = New CustomMenuStripRenderer(New clsDefaultColorScheme)
        tsZones.Font = CustomFont.GetInstance(8, FontStyle.Regular)
        tsZonesConfig.Font = CustomFont.GetInstance(8, FontStyle.Regular)

        ' _configMode is False on first load, so the config toolbar starts hidden and tab dragging
        ' starts disabled.
        pSetConfigMode(_configMode)
        pSetTabSelectionTaggedColor(Main.defaultSelectionColor)

        tcZoneMaps.Font = CustomFont.GetInstance(10, FontStyle.Regular)

        ' The image order here defines the ImageIndex values used by pUpdateZones and
        ' pResetTabMapsIcons.
        ilTabs.ImageSize = New System.Drawing.Size(16, 16)
        With ilTabs.Images
            .Add(My.Resources.ico_list3_16x16)
            .Add(My.Resources.ico_map_zones_tab)
            .Add(My.Resources.ico_map_zones_tab_flt)
            .Add(My.Resources.ico_map_zones_tab_emg)
        End With

        ' The first refresh request; pUpdateZones then fills the widgets.
        pNeedUpdate()

    End Sub

    Private Sub frmSystemZoneMaps_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated

        pSetActive(True)

    End Sub

    Private Sub frmSystemZoneMaps_Deactivate(sender As Object, e As System.EventArgs) Handles Me.Deactivate

        pSetActive(False)

    End Sub

    Private Sub frmSystemZoneMaps_DockStateChanged(sender As Object, e As System.EventArgs) Handles Me.DockStateChanged

        If Me.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Float Then
        End If

    End Sub

    Private Sub frmSystemZoneMaps_DockChanged(sender As Object, e As System.EventArgs) Handles Me.DockChanged

    End Sub

#End Region

#Region "Own Properties"

    ReadOnly Property ConnectionActive
        Get
            Return _connectionActive
        End Get
    End Property

    ReadOnly Property SystemConnected
        Get
            Return _connected
        End Get
    End Property

    ReadOnly Property OnDate
        Get
            Return _onDate
        End Get
    End Property

#End Region

#Region "Config mode ON/OFF"

    ''' <summary>
    ''' Applies the mode to every map, and shows the config toolbar, the close button and tab
    ''' dragging only in config mode. Layout is suspended so these changes lay out once.
    ''' </summary>
    Public Sub pSetConfigMode(configMode As Boolean)

        Me.SuspendLayout()

        ' config mapped zones
        If NEOsystemParams.zoneMaps.Count > 0 Then
            ' Each map switches its own widgets between editing and normal use.
            For Each zMap As frmZoneMap In NEOsystemParams.zoneMaps.Values
                zMap.pSetConfigMode(configMode)
            Next
        End If

        If configMode Then
            tsZonesConfig.Show()
        Else
            tsZonesConfig.Hide()
        End If

        Me.CloseButton = configMode
        Me.CloseButtonVisible = configMode

        tcZoneMaps.EnableDragTabs = configMode

        ' Remembered so Load can apply the same mode again.
        _configMode = configMode

        Me.ResumeLayout()

    End Sub

#End Region

    ''' <summary>
    ''' Adds the WS_SYSMENU and WS_MINIMIZEBOX style bits. It also adds WS_EX_COMPOSITED
    ''' (&amp;H2000000) while enabled, which makes Windows paint the whole control tree
    ''' double-buffered, bottom to top.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.Style = cp.Style Or &HA0000 ' WS_SYSMENU (&H80000) Or WS_MINIMIZEBOX (&H20000)
            ' Captured only on the first call; later calls reuse it so switching composited mode
            ' off restores the exact original extended style.
            If _originalExStyle = -1 Then _originalExStyle = cp.ExStyle
            If _enable_WS_EX_COMPOSITED Then
                cp.ExStyle = cp.ExStyle Or &H2000000
            Else
                cp.ExStyle = _originalExStyle
            End If
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Only sets the flag; the style changes when CreateParams is next read.
    ''' </summary>
    Public Sub turnOn_WS_EX_COMPOSITED()
        _enable_WS_EX_COMPOSITED = True
    End Sub

    Public Sub turnOff_WS_EX_COMPOSITED()
        _enable_WS_EX_COMPOSITED = False
    End Sub

#Region "Zones Info"

    ''' <summary>
    ''' For every tab, takes the first frmZoneMap on it and updates each ZoneWidget2 on its map
    ''' panel from the zone array. Widgets whose zone is beyond the array are marked as not
    ''' existing. Failures surface as VASbridgeException.
    ''' </summary>
    Public Sub pUpdateZones(zns() As VASbridge.Zone, srcs() As VASbridge.AudioSource, srcsCN() As VASbridge.AudioSource)

        Dim wSrc As String

        Try
            Me.SuspendLayout()

            tcZoneMaps.SuspendLayout()
            If tcZoneMaps.TabCount >= 1 Then
                For wTabIndex = 0 To tcZoneMaps.TabCount - 1
                    Dim wTabPage As TabPage = tcZoneMaps.TabPages.Item(wTabIndex)
                    Dim wEMG As Boolean = False
                    Dim wFLT As Boolean = False
                    For Each ctrl As Control In wTabPage.Controls
                        If ctrl.GetType = GetType(frmZoneMap) Then
                            For Each wControl As Control In CType(ctrl, frmZoneMap).pnlMap.Controls
                                If wControl.GetType = GetType(ZoneWidget2.ZoneWidget2) Then
                                    With CType(wControl, ZoneWidget2.ZoneWidget2)
                                        .SuspendLayout()
                                        ' ZoneId is 1-based. With 32 zones, ZoneId 32 reads
                                        ' zns(31), and ZoneId 33 is marked not existing.
                                        If .ZoneId > zns.Length Then
                                            .Exists = False
                                        Else
                                            Dim wZnIndex As Integer = .ZoneId - 1
                                            .Exists = True
                                            ' The assigned source is shown as two digits, so 5
                                            ' becomes "05". When the effective source differs, it
                                            ' is shown instead, without padding, so 7 becomes "7".
                                            wSrc = zns(wZnIndex).Source.ToString("00")
                                            If zns(wZnIndex).Source <> zns(wZnIndex).EffectiveSource Then
                                                wSrc = zns(wZnIndex).EffectiveSource.ToString()
                                            End If
                                            .ZoneName = zns(wZnIndex).Name
                                            .ZoneSrc = wSrc
                                            ' Effective source 0 means no source and gives an
                                            ' empty name. Values below COBRANET_FIRST_SOURCE index
                                            ' srcs at value-1. Higher values index srcsCN by their
                                            ' offset from COBRANET_FIRST_SOURCE, and an offset at
                                            ' or past srcsCN.Length shows "Remote": offset 2 with
                                            ' two CobraNet sources gives "Remote", and with three
                                            ' gives srcsCN(2).Name.
                                            If zns(wZnIndex).EffectiveSource = 0 Then
                                                .ZoneSrcName = String.Empty
                                            ElseIf zns(wZnIndex).EffectiveSource < VASbridge.COBRANET_FIRST_SOURCE Then
                                                ' regular source
                                                .ZoneSrcName = srcs(zns(wZnIndex).EffectiveSource - 1).Name
                                            Else
                                                ' CobraNet source
                                                If zns(wZnIndex).EffectiveSource - VASbridge.COBRANET_FIRST_SOURCE >= srcsCN.Length Then
                                                    ' remote sourse
                                                    .ZoneSrcName = "Remote"
                                                Else
                                                    ' The offset is below srcsCN.Length here, so the
                                                    ' index is in range.
                                                    .ZoneSrcName = srcsCN(zns(wZnIndex).EffectiveSource - VASbridge.COBRANET_FIRST_SOURCE).Name
                                                End If
                                            End If
                                            .ZoneSrcType = zns(wZnIndex).SourceType

                                            .ZoneGainMax = zns(wZnIndex).GainMax
                                            .ZoneGainMin = zns(wZnIndex).GainMin
                                            ' While the refresh timer runs after a local change,
                                            ' selected widgets keep the gain and mute just set on
                                            ' them; unselected widgets always take the device
                                            ' values.
                                            If Not (tmrSafeZonesUpdate.Enabled And .Selected) Then
                                                .ZoneGain = zns(wZnIndex).Gain
                                                .ZoneMute = zns(wZnIndex).Mute
                                            End If
                                            .ZoneDIS = zns(wZnIndex).DIS
                                            .ZoneFLT = zns(wZnIndex).FLT
                                            .ZoneEMG = zns(wZnIndex).EMG
                                            ' OR-ing over all widgets means one emergency or fault
                                            ' zone is enough to flag the whole tab.
                                            wEMG = wEMG Or .ZoneEMG
                                            wFLT = wFLT Or .ZoneFLT
                                        End If
                                        .ResumeLayout()
                                    End With
                                End If
                            Next
                            ' Only the first map control found on a tab is processed.
                            Exit For
                        End If
                    Next

                    ' Emergency outranks fault: a tab with one FLT zone and one EMG zone shows
                    ' image 3.
                    If wEMG = True Then
                        wTabPage.ImageIndex = 3
                    ElseIf wFLT = True Then
                        wTabPage.ImageIndex = 2
                    Else
                        wTabPage.ImageIndex = 1
                    End If

                Next
            End If
            tcZoneMaps.ResumeLayout()

            ' Redraws the tab headers so the new icons and tags appear.
            tcZoneMaps.DrawTabs()
            Me.ResumeLayout()

        Catch ex As Exception
            ' Callers get a VASbridgeException instead of the original exception type.
            Throw New VASbridge.VASbridgeException("")
        End Try

    End Sub

    ''' <summary>
    ''' Only raises the event; whether zone data arrives depends on whoever handles
    ''' evZoneListUpdateRequest.
    ''' </summary>
    Public Sub pNeedUpdate()
        RaiseEvent evZoneListUpdateRequest()
    End Sub

    Private Sub btnMuteOn_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Sets mute on matching widgets in every map before the device reports back, then restarts the
    ''' refresh timer. Ids become four-digit keys such as 7 to "0007", the format used for
    ''' frmZoneMap.Zones keys; ids missing from a map are skipped.
    ''' </summary>
    Public Sub pMuteZones(znIds() As UShort, bMute As Boolean)

        Try
            If tcZoneMaps.TabCount >= 1 Then
                For wTabIndex As Integer = 0 To tcZoneMaps.TabCount - 1
                    Dim wTabPage As TabPage = tcZoneMaps.TabPages.Item(wTabIndex)
                    For Each ctrl As Control In wTabPage.Controls
                        If ctrl.GetType = GetType(frmZoneMap) Then
                            Dim zoneKey As String = String.Empty
                            For i As Integer = 0 To znIds.Length - 1
                                zoneKey = String.Format("{0:0000}", znIds(i))
                                If CType(ctrl, frmZoneMap).Zones.ContainsKey(zoneKey) Then
                                    CType(ctrl, frmZoneMap).Zones.Item(zoneKey).ZoneMute = bMute
                                End If
                            Next
                            ' Only the first map control on each tab is used.
                            Exit For
                        End If
                    Next
                Next
            End If

            ' For 100 zones the delay is 2000 + 100 * 2 = 2200 ms. Setting Interval and starting
            ' again while the timer runs restarts the countdown, so a burst of changes produces a
            ' single refresh.
            tmrSafeZonesUpdate.Interval = cTMR_SAFE_ZN_UPDATE_INTERVAL + Main.frmMain.nbSystem.ZoneCount * 2
            tmrSafeZonesUpdate.Start()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Like pMuteZones, but gains(i) is applied to zone znIds(i), so both arrays are read in
    ''' parallel. A gains array shorter than znIds ends in the empty Catch before the timer is
    ''' started.
    ''' </summary>
    Public Sub pGainZones(znIds() As UShort, gains() As SByte)

        Try
            If tcZoneMaps.TabCount >= 1 Then
                For wTabIndex As Integer = 0 To tcZoneMaps.TabCount - 1
                    Dim wTabPage As TabPage = tcZoneMaps.TabPages.Item(wTabIndex)
                    For Each ctrl As Control In wTabPage.Controls
                        If ctrl.GetType = GetType(frmZoneMap) Then
                            Dim zoneKey As String = String.Empty
                            For i As Integer = 0 To znIds.Length - 1
                                zoneKey = String.Format("{0:0000}", znIds(i))
                                If CType(ctrl, frmZoneMap).Zones.ContainsKey(zoneKey) Then
                                    CType(ctrl, frmZoneMap).Zones.Item(zoneKey).ZoneGain = gains(i)
                                End If
                            Next
                            Exit For
                        End If
                    Next
                Next
            End If

            ' Same delay rule as in pMuteZones, so gain and mute changes share one pending
            ' refresh.
            tmrSafeZonesUpdate.Interval = cTMR_SAFE_ZN_UPDATE_INTERVAL + Main.frmMain.nbSystem.ZoneCount * 2
            tmrSafeZonesUpdate.Start()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub btnMuteOff_Click(sender As System.Object, e As System.EventArgs)

        pUnmuteZones()

    End Sub

    Public Sub pUnmuteZones()
    End Sub

#End Region

#Region "Zone Map"

    ''' <summary>
    ''' Proposes the first free default name, prefills the shared dialog from a fresh map's defaults
    ''' and shows it modally. On OK with a non-empty, unused name, it hosts the map in a new tab; in
    ''' every other case the prepared map is disposed.
    ''' </summary>
    Private Sub btnAddZoneMap_Click(sender As Object, e As System.EventArgs) Handles btnAddZoneMap.Click

        Dim wName As String = String.Empty
        Dim wCount As Integer = 1

        While True
            ' With "New Map 1" and "New Map 2" already present, the loop settles on "New Map 3".
            wName = "New Map " & wCount.ToString
            If Not NEOsystemParams.zoneMaps.ContainsKey(wName) Then
                Exit While
            End If
            wCount += 1
        End While

        ' делаем карту
        Dim wNewMap As New frmZoneMap

        With ZoneMapProperties

            ' form initial property values
            ZoneMapProperties.UsedNames = NEOsystemParams.zoneMaps.Keys.ToList
            .Text = "New Map Properties"
            .tbxName.Text = wName
            .nudMapWidth.Value = wNewMap.mapWidth
            .nudMapHeight.Value = wNewMap.mapHeight
            .cbxImageLayout.SelectedIndex = wNewMap.MapImageMode
            .pbxImagePreview.BackgroundImage = wNewMap.MapImage
            .pbxBackColor.BackColor = wNewMap.MapBackColor
            .trbAlphaBack.Value = wNewMap.MapBackColor.A
            .chkGridSnap.Checked = wNewMap.MapGridEnabled
            .chkGridVisible.Checked = wNewMap.MapGridVisible
            If wNewMap.MapGridOnlyDots Then
                .rbtGridDots.Checked = True
            Else
                .rbtGridLines.Checked = True
            End If
            If wNewMap.MapImage Is Nothing Then
                .btnGetSize.Enabled = False
                .btnRemove.Enabled = False
            Else
                .btnGetSize.Enabled = True
                .btnRemove.Enabled = True
            End If
            .nudGridX.Value = wNewMap.MapGridSizeX
            .nudGridY.Value = wNewMap.MapGridSizeY
            .pbxGridColor.BackColor = wNewMap.MapGridColor
            .trbAlphaGrid.Value = wNewMap.MapGridColor.A

            ' show dialog
            ZoneMapProperties.ShowDialog()

            If ZoneMapProperties.DialogResult = Windows.Forms.DialogResult.OK Then
                ' An empty name or a name already used as a key falls through to Dispose, and no
                ' tab is added.
                If ZoneMapProperties.tbxName.Text <> String.Empty Then
                    If NEOsystemParams.zoneMaps.ContainsKey(ZoneMapProperties.tbxName.Text) = False Then

                        ' save new map
                        Dim mapTab As TabPage = New TabPage

                        mapTab.BorderStyle = BorderStyle.None
                        mapTab.ForeColor = Color.Black
                        ' Attached before Text is set so the new tab name is padded as well.
                        AddHandler mapTab.TextChanged, AddressOf tpZones_TextChanged
                        mapTab.Text = ZoneMapProperties.tbxName.Text ' имя 
                        mapTab.ToolTipText = mapTab.Text.Trim
                        mapTab.Tag = TabControlCustom3.cTAG_NOTHING
                        mapTab.ImageIndex = 1

                        ' add map tab
                        tcZoneMaps.TabPages.Add(mapTab)

                        ' Add Zone Map to tc
                        mapTab.Padding = New Padding(3, 3, 3, 3)
                        mapTab.Margin = New Padding(3, 3, 3, 3)

                        AddHandler wNewMap.evSelectZones, AddressOf hZoneMapZoneSelect
                        AddHandler wNewMap.evEditMapProperties, AddressOf hZoneMapEditProperties
                        ' map property values
                        wNewMap.Text = ZoneMapProperties.tbxName.Text
                        wNewMap.mapWidth = ZoneMapProperties.nudMapWidth.Value
                        wNewMap.mapHeight = ZoneMapProperties.nudMapHeight.Value
                        wNewMap.MapImageMode = ZoneMapProperties.cbxImageLayout.SelectedIndex
                        wNewMap.MapImage = ZoneMapProperties.pbxImagePreview.BackgroundImage
                        ' Combines the alpha slider with the chosen RGB color; the grid color
                        ' below is built the same way.
                        wNewMap.MapBackColor = Color.FromArgb(ZoneMapProperties.trbAlphaBack.Value, ZoneMapProperties.pbxBackColor.BackColor)
                        wNewMap.MapGridEnabled = ZoneMapProperties.chkGridSnap.Checked
                        wNewMap.MapGridVisible = ZoneMapProperties.chkGridVisible.Checked
                        wNewMap.MapGridOnlyDots = ZoneMapProperties.rbtGridDots.Checked
                        wNewMap.MapGridSizeX = ZoneMapProperties.nudGridX.Value
                        wNewMap.MapGridSizeY = ZoneMapProperties.nudGridY.Value
                        wNewMap.MapGridColor = Color.FromArgb(ZoneMapProperties.trbAlphaGrid.Value, ZoneMapProperties.pbxGridColor.BackColor)
                        wNewMap.TopLevel = False
                        wNewMap.Visible = True
                        ' New maps start in config mode so their widgets can be placed right away.
                        wNewMap.pSetConfigMode(True)

                        ' add map name
                        NEOsystemParams.zoneMaps.Add(ZoneMapProperties.tbxName.Text, wNewMap)
                        mapTab.Controls.Add(wNewMap)
                        wNewMap.Dock = DockStyle.Fill
                        wNewMap.Margin = New Padding(0, 0, 0, 0)
                        wNewMap.Padding = New Padding(0, 0, 0, 0)
                        mapTab.Show()

                        mapTab.Left = 0
                        mapTab.Top = 0
                        mapTab.Margin = New Padding(0)
                        mapTab.Padding = New Padding(0)

                        ' Selecting the new tab raises SelectedIndexChanged, which requests a zone
                        ' refresh.
                        tcZoneMaps.SelectedTab = mapTab

                        wCount += 1
                        pUpdateZoneMapEditControls()
                    Else
                        wNewMap.Dispose()
                    End If
                Else
                    wNewMap.Dispose()
                End If
            Else
                wNewMap.Dispose()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Opens the property editor for the selected tab's map; TrimEnd strips the tab padding to
    ''' recover the dictionary key.
    ''' </summary>
    Private Sub btnRenameZoneMap_Click(sender As Object, e As System.EventArgs) Handles btnRenameZoneMap.Click

        If tcZoneMaps.TabCount >= 1 And tcZoneMaps.SelectedIndex >= 0 AndAlso tcZoneMaps.SelectedTab IsNot Nothing Then
            hZoneMapEditProperties(tcZoneMaps.SelectedTab.Text.TrimEnd)
        End If

    End Sub

    ''' <summary>
    ''' After confirmation, disposes the tab's controls, drops the map from the dictionary, moves
    ''' the selection to a neighbour and removes the tab.
    ''' </summary>
    Private Sub btnRemoveZoneMap_Click(sender As Object, e As System.EventArgs) Handles btnRemoveZoneMap.Click
        If tcZoneMaps.TabCount >= 1 And tcZoneMaps.SelectedIndex >= 0 AndAlso tcZoneMaps.SelectedTab IsNot Nothing Then
            If MsgBox(String.Format(My.Resources.WarningMapRemoval, tcZoneMaps.SelectedTab.Text.TrimEnd), MsgBoxStyle.OkCancel, OEM.cAPP_NAME) = MsgBoxResult.Ok Then

                ' close all windows for Controls
                For index As Integer = tcZoneMaps.SelectedTab.Controls.Count - 1 To 0 Step -1
                    ' Walks backwards because disposing a control removes it from the collection,
                    ' which would shift later indexes in a forward loop.
                    tcZoneMaps.SelectedTab.Controls(index).Dispose()
                Next

                ' Remove Zone Map
                If NEOsystemParams.zoneMaps.ContainsKey(tcZoneMaps.SelectedTab.Text.TrimEnd) Then
                    NEOsystemParams.zoneMaps.Remove(tcZoneMaps.SelectedTab.Text.TrimEnd)
                End If
                ' The neighbour is selected before removal. With 3 tabs, removing index 2 selects
                ' 1; removing index 0 selects 1, which becomes 0 once the tab is removed. A single
                ' tab leaves -1.
                Dim wCurrentIndex As Integer = tcZoneMaps.SelectedIndex
                Dim wNewIndex As Integer
                ' direction to select new index
                If wCurrentIndex = tcZoneMaps.TabCount - 1 Then
                    ' last tab selected
                    wNewIndex = wCurrentIndex - 1
                Else
                    ' left tab selected
                    wNewIndex = wCurrentIndex + 1
                End If
                tcZoneMaps.SelectedIndex = wNewIndex
                tcZoneMaps.TabPages.RemoveAt(wCurrentIndex)
                tcZoneMaps.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the zones currently selected in the main window to the current map, requests data for
    ''' them and recomputes the tab selection tags.
    ''' </summary>
    Private Sub btnAddZones_Click(sender As Object, e As System.EventArgs) Handles btnAddZones.Click

        If tcZoneMaps.TabCount >= 1 And tcZoneMaps.SelectedIndex >= 0 Then
            If tcZoneMaps.SelectedTab IsNot Nothing Then
                For Each ctrl As Control In tcZoneMaps.SelectedTab.Controls
                    If ctrl.GetType = GetType(frmZoneMap) Then
                        Dim Zones() As UInt16 = Main.frmMain.selectedZones
                        CType(ctrl, frmZoneMap).pAddZones(Zones)
                        pNeedUpdate()
                    End If
                Next
            End If
            pUpdateTabSelectNotification()
        End If

    End Sub

    ''' <summary>
    ''' Removes zones from the current map through the map's own pRemoveZones, then recomputes the
    ''' tab selection tags.
    ''' </summary>
    Private Sub btnRemoveZones_Click(sender As Object, e As System.EventArgs) Handles btnRemoveZones.Click

        If tcZoneMaps.TabCount >= 1 And tcZoneMaps.SelectedIndex >= 0 Then
            If tcZoneMaps.SelectedTab IsNot Nothing Then
                For Each ctrl As Control In tcZoneMaps.SelectedTab.Controls
                    If ctrl.GetType = GetType(frmZoneMap) Then
                        CType(ctrl, frmZoneMap).pRemoveZones(True)
                    End If
                Next
            End If
            pUpdateTabSelectNotification()
        End If

    End Sub

    ''' <summary>
    ''' A tab change requests fresh zone data, repaints the tabs and re-evaluates which buttons are
    ''' enabled.
    ''' </summary>
    Private Sub tcZoneMaps_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles tcZoneMaps.SelectedIndexChanged
        pNeedUpdate()
        tcZoneMaps.Refresh()
        pUpdateZoneMapEditControls()
    End Sub

    Private Sub tpZones_TextChanged(sender As Object, e As System.EventArgs)
        ' Pads a tab name with Length/3 spaces, rounded to Integer: "Floor 1" (7 characters)
        ' becomes "Floor 1" plus 2 spaces. Setting Text raises this handler again, and the
        ' trailing space then stops further padding.
        If sender.text.endswith(" ") = False Then
            sender.text = sender.text.trim
            sender.Text = sender.text + Space(sender.Text.Length / 3)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors a map's selection onto every map, then raises evZoneSelectionChanged with the list's
    ''' values in key order. An empty list gives a zero-length array.
    ''' </summary>
    Private Sub hZoneMapZoneSelect(ids As SortedList)

        pMapZoneSelect(ids)

        Dim wSelectedZone(ids.Count - 1) As UInt16
        For i As Integer = 0 To wSelectedZone.Length - 1
            wSelectedZone(i) = ids.GetByIndex(i)
        Next

        RaiseEvent evZoneSelectionChanged(wSelectedZone)

    End Sub

    ''' <summary>
    ''' Copies the ids into a Collection keyed by id and applies it to every map, setting or
    ''' clearing each tab's selected-items bit. Collection.Add rejects a repeated key, and that
    ''' exception ends in the empty Catch before any map changes.
    ''' </summary>
    Private Sub pMapZoneSelect(data As Object)

        Try
            If data IsNot Nothing Then

                Dim zoneKeys As Collection = New Collection
                Dim zoneId As String
                For i As Integer = 0 To data.Count - 1
                    zoneId = data.getbyindex(i)
                    zoneKeys.Add(zoneId, zoneId, Nothing, Nothing)
                Next

                For Each map As frmZoneMap In NEOsystemParams.zoneMaps.Values
                    map.pZoneSelection(zoneKeys, True)
                    If map.Parent IsNot Nothing Then
                        If map.SelectedZonesCount > 0 Then
                            ' Adds the bit only when it is absent and subtracts it only when
                            ' present, so Tag arithmetic never sets or clears it twice.
                            map.Parent.Tag = If(map.Parent.Tag And TabControlCustom3.cTAG_SELECTED_ITEMS, map.Parent.Tag, map.Parent.Tag + TabControlCustom3.cTAG_SELECTED_ITEMS)
                        Else
                            map.Parent.Tag = If(map.Parent.Tag And TabControlCustom3.cTAG_SELECTED_ITEMS, map.Parent.Tag - TabControlCustom3.cTAG_SELECTED_ITEMS, map.Parent.Tag)
                        End If
                    End If
                Next

                tcZoneMaps.DrawTabs()

            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Formats each id as a four-digit key, so 12 becomes "0012", and hands the keys to
    ''' pMapZoneSelect. Calls with one argument resolve to this overload rather than the one with
    ''' the optional parameter. A repeated id makes SortedList.Add throw, so nothing is selected.
    ''' </summary>
    Public Sub pSelectZones(ids() As UInt16)

        Try
            Me.SuspendLayout()

            Dim wZNids As SortedList = New SortedList
            Dim wZNid As String = String.Empty
            If ids IsNot Nothing Then
                For i As Integer = 0 To ids.Length - 1
                    wZNid = String.Format("{0:0000}", ids(i))
                    wZNids.Add(wZNid, wZNid)
                Next
            End If

            pMapZoneSelect(wZNids)

        Catch ex As Exception
        Finally
            Me.ResumeLayout()
        End Try

    End Sub

    ''' <summary>
    ''' Fills the shared dialog from the named map and, on OK, writes the values back. It then lets
    ''' every widget correct its position, and re-keys the map and retitles the selected tab if the
    ''' name changed.
    ''' </summary>
    Private Sub hZoneMapEditProperties(mapName As String)

        If NEOsystemParams.zoneMaps.ContainsKey(mapName) Then

            Dim wMap As frmZoneMap = NEOsystemParams.zoneMaps(mapName)

            With ZoneMapProperties
                ' form initial property values
                ZoneMapProperties.UsedNames = NEOsystemParams.zoneMaps.Keys.ToList
                ' The map's own name is removed from the used list so keeping it counts as valid.
                ZoneMapProperties.UsedNames.Remove(mapName)
                .Text = "Edit Map Properties"
                .tbxName.Text = wMap.Text
                .nudMapWidth.Value = wMap.mapWidth
                .nudMapHeight.Value = wMap.mapHeight
                .cbxImageLayout.SelectedIndex = wMap.MapImageMode
                If wMap.MapImage Is Nothing Then
                    .btnGetSize.Enabled = False
                    .btnRemove.Enabled = False
                    .pbxImagePreview.BackgroundImage = Nothing
                Else
                    .btnGetSize.Enabled = True
                    .btnRemove.Enabled = True
                    .pbxImagePreview.BackgroundImage = wMap.MapImage
                End If
                .pbxBackColor.BackColor = wMap.MapBackColor
                .trbAlphaBack.Value = wMap.MapBackColor.A
                .chkGridSnap.Checked = wMap.MapGridEnabled
                .chkGridVisible.Checked = wMap.MapGridVisible
                If wMap.MapGridOnlyDots Then
                    .rbtGridDots.Checked = True
                Else
                    .rbtGridLines.Checked = True
                End If
                .nudGridX.Value = wMap.MapGridSizeX
                .nudGridY.Value = wMap.MapGridSizeY
                .pbxGridColor.BackColor = wMap.MapGridColor
                .trbAlphaGrid.Value = wMap.MapGridColor.A

                .ShowDialog()

                If .DialogResult = Windows.Forms.DialogResult.OK Then

                    ' An unchanged name is always accepted. A new name must pass the empty,
                    ' duplicate and length checks; if it fails, the dialog closes with no change
                    ' and no message.
                    If (mapName = .tbxName.Text) Or fbCheckValidZoneMapName(.tbxName.Text, showErrors:=False) Then

                        ' save new map properties
                        wMap.Text = ZoneMapProperties.tbxName.Text
                        wMap.mapWidth = ZoneMapProperties.nudMapWidth.Value
                        wMap.mapHeight = ZoneMapProperties.nudMapHeight.Value
                        wMap.MapImageMode = ZoneMapProperties.cbxImageLayout.SelectedIndex
                        wMap.MapImage = ZoneMapProperties.pbxImagePreview.BackgroundImage
                        wMap.MapBackColor = Color.FromArgb(ZoneMapProperties.trbAlphaBack.Value, ZoneMapProperties.pbxBackColor.BackColor)
                        wMap.MapGridEnabled = ZoneMapProperties.chkGridSnap.Checked
                        wMap.MapGridVisible = ZoneMapProperties.chkGridVisible.Checked
                        wMap.MapGridOnlyDots = ZoneMapProperties.rbtGridDots.Checked
                        wMap.MapGridSizeX = ZoneMapProperties.nudGridX.Value
                        wMap.MapGridSizeY = ZoneMapProperties.nudGridY.Value
                        wMap.MapGridColor = Color.FromArgb(ZoneMapProperties.trbAlphaGrid.Value, ZoneMapProperties.pbxGridColor.BackColor)

                        ' пересчет координат
                        For Each wZoneWidget As KeyValuePair(Of String, ZoneWidget2.ZoneWidget2) In wMap.Zones
                            wZoneWidget.Value.pPositionCorrection()
                        Next

                        ' if change name
                        If mapName <> .tbxName.Text Then
                            ' save new map name
                            NEOsystemParams.zoneMaps.Remove(mapName)
                            ' The map is stored under its new name after the old key is removed,
                            ' so the dictionary and the tab text stay in step.
                            NEOsystemParams.zoneMaps(wMap.Text) = wMap
                            tcZoneMaps.SelectedTab.Text = wMap.Text
                            tcZoneMaps.SelectedTab.ToolTipText = wMap.Text
                            tcZoneMaps.DrawTabs()
                        End If
                    End If
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' With no tabs there is no map to edit or select in, so every map and zone button is disabled.
    ''' </summary>
    Private Sub pUpdateZoneMapEditControls()

        Dim wEnable As Boolean = tcZoneMaps.TabCount > 0

        btnRemoveZoneMap.Enabled = wEnable
        btnRenameZoneMap.Enabled = wEnable
        btnAddZones.Enabled = wEnable
        btnRemoveZones.Enabled = wEnable
        btnSelectAllZones.Enabled = wEnable
        btnUnselectAllZones.Enabled = wEnable

    End Sub

    Private Sub tsZones_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles tsZones.Paint
        ' Turns on antialiasing for the zone toolbar's painting.
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
    End Sub

    ''' <summary>
    ''' Selects every zone on the current tab's map only.
    ''' </summary>
    Private Sub btnSelectAllZones_Click(sender As Object, e As System.EventArgs) Handles btnSelectAllZones.Click

        If tcZoneMaps.TabCount > 0 Then

            With tcZoneMaps.SelectedTab

                For Each ctrl As Control In .Controls
                    If ctrl.GetType = GetType(frmZoneMap) Then
                        CType(ctrl, frmZoneMap).pSelectAllZones()
                    End If
                Next

            End With

        End If

    End Sub

    ''' <summary>
    ''' Clears the selection on the current tab's map only.
    ''' </summary>
    Private Sub btnUnselectAllZones_Click(sender As Object, e As System.EventArgs) Handles btnUnselectAllZones.Click

        If tcZoneMaps.TabCount > 0 Then

            With tcZoneMaps.SelectedTab

                For Each ctrl As Control In .Controls
                    If ctrl.GetType = GetType(frmZoneMap) Then
                        CType(ctrl, frmZoneMap).pUnselectAllZones()
                    End If
                Next

            End With

        End If

    End Sub

#End Region

#Region "Common functionality"

    ''' <summary>
    ''' Calls pUpdateZoneControls only when the emergency flag actually changes.
    ''' </summary>
    Public Sub pSetEmgMode(emg As Boolean)
        If _EmgMode <> emg Then
            _EmgMode = emg
            pUpdateZoneControls()
        End If
    End Sub

    Public Sub pSetActive(active As Boolean)

    End Sub

    ''' <summary>
    ''' Asks the current tab's map to select its zones whose source is in srcIds; other maps are
    ''' left as they are.
    ''' </summary>
    Public Sub pSearchZonesWithSource(srcIds() As Byte)

        Dim srcCount As Int32 = srcIds.Length
        If tcZoneMaps.SelectedTab IsNot Nothing Then
            For Each ctrl As Control In tcZoneMaps.SelectedTab.Controls
                If ctrl.GetType = GetType(frmZoneMap) Then
                    CType(ctrl, frmZoneMap).pSelectZonesWithSource(srcIds)
                End If
            Next
        End If

    End Sub

    Public Sub pChangeIp(ip As String)
    End Sub

#End Region

    ''' <summary>
    ''' Ends any selection rectangle still in progress on the current map.
    ''' </summary>
    Public Sub pCancelSelectionRectangle()

        If tcZoneMaps.SelectedIndex >= 0 Then

            With tcZoneMaps.TabPages(tcZoneMaps.SelectedIndex)
                For Each ctrl As Control In .Controls
                    If ctrl.GetType = GetType(frmZoneMap) Then
                        CType(ctrl, frmZoneMap).pSelectionRectangleFinish()
                    End If
                Next

            End With

        End If

    End Sub

    ''' <summary>
    ''' Sets the color on the tab control and on every widget of every map, then repaints.
    ''' </summary>
    Public Sub pSetTabSelectionTaggedColor(c As Drawing.Color)

        tcZoneMaps.TaggedSelectionColor = c

        With NEOsystemParams
            If .zoneMaps IsNot Nothing AndAlso .zoneMaps.Count > 0 Then
                For Each map As KeyValuePair(Of String, frmZoneMap) In .zoneMaps
                    For Each wZoneWidget As KeyValuePair(Of String, ZoneWidget2.ZoneWidget2) In map.Value.Zones
                        wZoneWidget.Value.SelectionColor = c
                    Next
                Next
            End If
        End With

        tcZoneMaps.Refresh()
    End Sub

    ''' <summary>
    ''' Returns every tab to the normal map icon (index 1) until the next pUpdateZones.
    ''' </summary>
    Public Sub pResetTabMapsIcons()
        If tcZoneMaps.TabCount > 0 Then
            For wTabIndex As Integer = 0 To tcZoneMaps.TabCount - 1
                tcZoneMaps.TabPages(wTabIndex).ImageIndex = 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' Marks every widget on every map as not existing; the next pUpdateZones sets Exists again for
    ''' zones within the array.
    ''' </summary>
    Public Sub pClearZonesInfo()

        For wTabIndex As Integer = 0 To tcZoneMaps.TabCount - 1
            Dim wTabPage As TabPage = tcZoneMaps.TabPages.Item(wTabIndex)
            For Each ctrl As Control In wTabPage.Controls
                If ctrl.GetType = GetType(frmZoneMap) Then
                    For Each wControl As Control In CType(ctrl, frmZoneMap).pnlMap.Controls
                        If wControl.GetType = GetType(ZoneWidget2.ZoneWidget2) Then
                            With CType(wControl, ZoneWidget2.ZoneWidget2)
                                .Exists = False
                            End With
                        End If
                    Next
                End If
            Next
        Next

    End Sub

    Public Sub pUpdateZoneControls()

    End Sub

    Public Sub pBlinkCurrentMapSelection()
        If tcZoneMaps.TabCount > 0 Then
            ' Looks the map up by the trimmed tab text; a tab whose name is not a key makes the
            ' indexer throw.
            NEOsystemParams.zoneMaps(tcZoneMaps.SelectedTab.Text.Trim).pSelectedZonesBlink()
        End If
    End Sub

    ''' <summary>
    ''' Selects by numeric ids directly. With allTabs False, the map whose name matches the selected
    ''' tab is skipped, so its own selection stays as it is. Tab tags are updated as in
    ''' pMapZoneSelect.
    ''' </summary>
    Public Sub pSelectZones(ids() As UInt16, Optional allTabs As Boolean = True)

        Try

            For Each map As frmZoneMap In NEOsystemParams.zoneMaps.Values
                If allTabs OrElse map.Text <> tcZoneMaps.SelectedTab.Text.Trim Then
                    map.pZoneSelection(ids, True)
                    If map.Parent IsNot Nothing Then
                        If map.SelectedZonesCount > 0 Then
                            map.Parent.Tag = If(map.Parent.Tag And TabControlCustom3.cTAG_SELECTED_ITEMS, map.Parent.Tag, map.Parent.Tag + TabControlCustom3.cTAG_SELECTED_ITEMS)
                        Else
                            map.Parent.Tag = If(map.Parent.Tag And TabControlCustom3.cTAG_SELECTED_ITEMS, map.Parent.Tag - TabControlCustom3.cTAG_SELECTED_ITEMS, map.Parent.Tag)
                        End If
                    End If
                End If
            Next

            tcZoneMaps.DrawTabs()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Clearing the flag makes FormClosing skip its confirmation prompt.
    ''' </summary>
    Public Sub pCloseZoneMaps()

        _CloseWarning = False
        Me.Close()

    End Sub

    ''' <summary>
    ''' Checks, in order, for an empty name, a name already used as a key and a name longer than
    ''' frmZoneMap.cMAX_NAME_LENGTH. It returns False at the first failure and shows a message only
    ''' when showErrors is True.
    ''' </summary>
    Private Function fbCheckValidZoneMapName(ByVal mapName As String, Optional showErrors As Boolean = False) As Boolean

        If mapName = String.Empty Then
            If showErrors Then MsgBox(My.Resources.WarningMapNameCantBeEmptyString,, OEM.cAPP_NAME)
            Return False
        ElseIf NEOsystemParams.zoneMaps.ContainsKey(mapName) Then
            If showErrors Then MsgBox(My.Resources.ErrorMapNameUsed,, OEM.cAPP_NAME)
            Return False
        ElseIf mapName.Length > frmZoneMap.cMAX_NAME_LENGTH Then
            If showErrors Then MsgBox(String.Format(My.Resources.ErrorMapNameMaxLength, frmZoneMap.cMAX_NAME_LENGTH),, OEM.cAPP_NAME)
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Rebuilds every tab's Tag from its map's current selection count, replacing the previous
    ''' value with exactly cTAG_SELECTED_ITEMS or cTAG_NOTHING.
    ''' </summary>
    Private Sub pUpdateTabSelectNotification()
        Try

            If tcZoneMaps.TabCount >= 1 And tcZoneMaps.SelectedIndex >= 0 Then

                For Each wTabPage As TabPage In tcZoneMaps.TabPages

                    For Each ctrl As Control In wTabPage.Controls
                        If ctrl.GetType = GetType(frmZoneMap) Then
                            If CType(ctrl, frmZoneMap).SelectedZonesCount > 0 Then
                                wTabPage.Tag = TabControlCustom3.cTAG_SELECTED_ITEMS
                            Else
                                wTabPage.Tag = TabControlCustom3.cTAG_NOTHING
                            End If
                        End If
                    Next
                Next

            End If

            tcZoneMaps.DrawTabs()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub tmrSafeZonesUpdate_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles tmrSafeZonesUpdate.Elapsed

        ' Stops first so the timer fires only once per start, even though it repeats by default.
        tmrSafeZonesUpdate.Stop()

        pRequestZonesUpdate()

    End Sub

    Delegate Sub pRequestZonesUpdateCallback()

    ''' <summary>
    ''' Elapsed runs on a thread-pool thread, so the call re-enters itself through Invoke on the UI
    ''' thread, where InvokeRequired is False and the event is raised. Invoke blocks the timer
    ''' thread until that finishes.
    ''' </summary>
    Private Sub pRequestZonesUpdate()

        If tcZoneMaps.InvokeRequired Then
            Dim d = New pRequestZonesUpdateCallback(AddressOf pRequestZonesUpdate)
            Me.Invoke(d, New Object() {})
        Else
            pNeedUpdate()
        End If

    End Sub

    ' if there was changes - create warning message
    Private Sub frmSystemZoneMaps_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Prompts only when the warning is enabled and at least one map tab exists; answering No
        ' cancels the close.
        If _CloseWarning AndAlso tcZoneMaps.TabCount > 0 AndAlso MsgBox(My.Resources.WarningAllMapsRemoval, MsgBoxStyle.YesNo, OEM.cAPP_NAME) = MsgBoxResult.No Then
            e.Cancel = True
        End If

    End Sub

End Class
