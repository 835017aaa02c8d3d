' Provides the main window of a control application for a networked audio system reached through a
' VASbridge object. The window hosts a docking workspace of panes for sources, zones, zone maps,
' UDP events and device discovery, and restores it from layout XML files that also carry JSON
' layout parameters such as the device IP. A one-second poll in pUpdateNEO reads link, model,
' emergency and fault state from the bridge and drives the waiting messages, window title, icons
' and pane states. It reloads sources, zones and triggers only when the _needUpdate flag is
' raised, which the bridge's evOnDate event, pane requests and the safe-zone timer all do under
' _mtxNeedUpdate. Zone selection is shared through selectedZones, and the zone-gain toolbar steps
' local gain arrays built from the zns snapshot that _mtxZonesUpdate guards. Every layout load
' disconnects and closes all panes, including the bottom monitor, so its callers recreate the
' monitor and reconnect afterwards.
Option Strict Off

Imports WeifenLuo.WinFormsUI.Docking
Imports System.Drawing.Drawing2D
Imports System.Net
Imports System.IO
Imports System.Security.Permissions
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Threading
Imports MELDAREL.Device.VASbridge


Public Class MainForm
	''' <summary>
	''' Delay before a held gain button starts repeating. The tick handler then switches the timer
	''' to the run interval below.
	''' </summary>
	Private Const cTMR_ZN_VOL_CHANGE_INIT As Integer = 500		'[ms]
	''' <summary>
	''' Repeat interval of a held gain button once the initial delay has passed. At 100 ms this
	''' gives about ten gain steps per second.
	''' </summary>
	Private Const cTMR_ZN_VOL_CHANGE_RUN As Integer = 100		'[ms]
	Private Const cTMR_SAFE_ZN_UPDATE_INTERVAL As Integer = 2000	'[ms]
    ''' <summary>
    ''' Poll interval of tmrUpdateNEO. FlashIcon also uses it as the flash rate of the taskbar
    ''' button.
    ''' </summary>
    Private Const cTMR_NEO_UPDATE_TICK As Integer = 1000			'[ms]

    ''' <summary>
    ''' WinForms reads these parameters when it creates the window handle, so
    ''' turnOn_WS_EX_COMPOSITED and turnOff_WS_EX_COMPOSITED only take effect at the next handle
    ''' creation.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
       Get
            Dim cp As CreateParams = MyBase.CreateParams

			' Fixed style bits are ORed into every window creation, whatever the state of the
			' compositing flag.
			cp.Style = cp.Style Or &HA0000
            'Labels child control can ignore the memory content of its parent control (using transparency) when the form it's being dragged
            If _originalExStyle = -1 Then
                _originalExStyle = cp.ExStyle
            End If

            If _enable_WS_EX_COMPOSITED Then
                cp.ExStyle = cp.ExStyle Or &H2000000
            Else
                cp.ExStyle = _originalExStyle
            End If

            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Holds -1 until the first CreateParams read and the cached extended style after that. Because
    ''' the field is an Object, the comparison with -1 relies on late binding under Option Strict
    ''' Off.
    ''' </summary>
    Private _originalExStyle As Object = -1
    Private _enable_WS_EX_COMPOSITED As Boolean = False

    ''' <summary>
    ''' Only sets the flag that CreateParams reads. The style change shows up when the handle is
    ''' created again.
    ''' </summary>
    Public Sub turnOn_WS_EX_COMPOSITED()
        _enable_WS_EX_COMPOSITED = True
    End Sub

    Public Sub turnOff_WS_EX_COMPOSITED()
        _enable_WS_EX_COMPOSITED = False
    End Sub

    Friend ReadOnly cCOLOR_DOCKPANEL_BACKGROUND As Object = Color.FromArgb(255, 224, 224, 224)
	Friend layoutParams As clsLayoutParameters
    Private WithEvents dockPanel As DockPanel
    Private theme As ThemeBase
    Private layoutStyle As LayoutStyles = LayoutStyles.Blue

    ''' <summary>
    ''' True from pConnect until pDisconnect, that is, while a connection is wanted. _connected
    ''' instead reflects the live link that the bridge reports and that the model check accepts.
    ''' </summary>
    Friend _connectionActive As Boolean = False
	''' <summary>
	''' pConnect sets it, and pUpdateNEO clears it after showing the synchronizing message, so that
	''' message appears only once per connection attempt.
	''' </summary>
	Private _firstConnect As Boolean = True
	Private _connected As Boolean = False
	Private _onDate As Boolean = False
    Private _model As String = String.Empty
    ''' <summary>
    ''' Raised from the bridge event, pane requests and the timer thread, always under
    ''' _mtxNeedUpdate. pUpdateNEO clears it and then reloads sources, zones and UDP triggers.
    ''' </summary>
    Private _needUpdate As Boolean = False

	''' <summary>
	''' Last zone snapshot from the bridge, replaced in pUpdateZones under _mtxZonesUpdate. The gain
	''' handler indexes it by zone id minus 1, so zone id 1 is element 0.
	''' </summary>
	Private zns() As VASbridge.Zone = {}
	Private srcs() As VASbridge.AudioSource = {}
	Private srcsCN() As VASbridge.AudioSource = {}
	Private zonesCount As UShort = 0
    Friend WithEvents nbSystem As VASbridge
    ''' <summary>
    ''' Ids of the zones currently selected, shared by the zones list, the zone maps and the gain
    ''' toolbar. Selection events replace it with the array they pass in.
    ''' </summary>
    Friend selectedZones() As UShort = {}
    ''' <summary>
    ''' Kept parallel to selectedZones in sorted order. The three gain arrays are built when a gain
    ''' button is pressed and then stepped locally.
    ''' </summary>
    Friend selectedZonesGain() As SByte = {}
    Friend selectedZonesGainMax() As SByte = {}
    Friend selectedZonesGainMin() As SByte = {}
    ' The zones, sorted, that the three gain arrays were built for.
    Private selectedZonesGainIds() As UShort = {}

	Friend frmMonitor As frmSystemMonitor
    Friend frmSources As frmSystemSources
    Friend frmZones As frmSystemZones
    Friend frmZoneMaps As frmSystemZoneMaps
    Friend frmDiscover As frmDiscover
    Friend strLicensed As String = String.Empty
    Private dummypanel As Panel

    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread, so its handler only raises the
    ''' mutex-guarded update flag and leaves all window work to the UI poll.
    ''' </summary>
    Private WithEvents tmrSafeZonesUpdate As Timers.Timer
    Friend frmEvents As frmSystemEvents
	Private configMode As Boolean = False
	Private icoAppEmg As Icon
	Private icoAppFlt As Icon
	''' <summary>
	''' Both mutexes are created in Load. pNeedUpdate checks for Nothing, so a bridge event arriving
	''' before Load is simply ignored.
	''' </summary>
	Private _mtxNeedUpdate As Mutex = Nothing
	Private _mtxZonesUpdate As Mutex = Nothing

	'This structure contains the information about the flashing.
	Public Structure FLASHWINFO
		Public cbSize As Integer
		Public hwnd As IntPtr
		Public dwFlags As Integer
		Public uCount As Integer
		Public dwTimeout As Integer
	End Structure

	Public Const FLASHW_STOP As Integer = 0			'Stop flashing. The system restores the window to its original state.
	Public Const FLASHW_CAPTION As Integer = 1		'Flash the window caption.
	Public Const FLASHW_TRAY As Integer = 2			'Flash the taskbar button.
	''' <summary>
	''' Sum of CAPTION and TRAY: flashes both the caption and the taskbar button.
	''' </summary>
	Public Const FLASHW_ALL As Integer = 3
	Public Const FLASHW_TIMER As Integer = 4		'Flash continuously, until the FLASHW_STOP flag is set.
	''' <summary>
	''' TIMER plus the bit that stops the flashing when the window comes to the foreground.
	''' </summary>
	Public Const FLASHW_TIMERNOFG As Integer = 12	'Flash continuously until the window comes to the foreground.

	'The FlashWindowEx function flashes the specified window. It does not change the active state of the window.
	Private Declare Function FlashWindowEx Lib "user32.dll" (ByRef pfwi As FLASHWINFO) As Integer

	''' <summary>
	''' The bridge is created here, before Load, so that its working folder is set and evOnDate is
	''' wired before any connection exists. The title gets a not-licensed suffix, which
	''' pSetSystemState keeps on every later rebuild of the title.
	''' </summary>
	Public Sub New()
		' This call is required by the designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		Me.DoubleBuffered = True
		Me.SetStyle(System.Windows.Forms.ControlStyles.OptimizedDoubleBuffer, True)

		'DEMO/TRIAL VERSION CONTROL. 
		If NOT Main._license.isLicensed Then
			strLicensed = " - " & My.Resources.Resources.NotLicensed
		End If
		Me.Text = OEM.cAPP_NAME & strLicensed

		'Asignación de ID de aplicación de NeoSoundBridge
		Me.Name = OEM.cAPP_NAME
		Me.Icon = OEM.cIMG_APP_ICON

		'Instanciación objeto nbSystem y asignación directorio de trabajo en DLL NeoSoundBridge
		nbSystem = New VASbridge
		nbSystem.WorkingPath = Main.cDEFAULT_DLLWORKING_FOLDER
        AddHandler nbSystem.evOnDate, AddressOf hNbSystemOnDate


        Me.Font = CustomFont.GetInstance(8.75!, FontStyle.Regular)
    End Sub

    <SecurityPermission(SecurityAction.LinkDemand, Flags:=SecurityPermissionFlag.UnmanagedCode)>
    Public Function GetHicon() As IntPtr

    End Function

    ''' <summary>
    ''' Startup order matters here. The form is shown early behind a dummy panel, and then the dock
    ''' panel is built. Mutexes and timers are created before any layout is loaded. The saved
    ''' default layout or the startup layout is restored next, then the monitor is created, config
    ''' mode is applied, and finally the IP saved with the layout is connected.
    ''' </summary>
    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.SuspendLayout()
		'Desactivar opción "Reproductor de Audio" (en el momento de desarrollo de la aplicación no se usa nbSoundControl) hasta su completa implementación
		AudioPlayerToolStripMenuItem.Visible = False

        'Instanciar icono emergencia
        Dim bmpApp = OEM.cIMG_APP_ICON.ToBitmap
        Dim bmpApp_Emg_Symbol = My.Resources.ico_map_zones_tab_emg
        Dim bmpApp_Emg As Bitmap = New Bitmap(64, 64)
        Dim g1 As Graphics = Graphics.FromImage(bmpApp_Emg)
        g1.DrawImage(bmpApp, New RectangleF(New PointF(0, 0), New SizeF(64, 64)))
        g1.DrawImage(bmpApp_Emg_Symbol, New RectangleF(New PointF(32, 32), New SizeF(32, 32)))
        g1.Save()
        ' GetHicon creates a separate icon handle, so the bitmaps can be disposed afterwards while
        ' icoAppEmg stays usable.
        icoAppEmg = Icon.FromHandle(bmpApp_Emg.GetHicon)
        g1.Dispose()
        bmpApp_Emg.Dispose()
        bmpApp_Emg = Nothing
        bmpApp.Dispose()
        bmpApp = Nothing
        bmpApp_Emg_Symbol.Dispose()
        bmpApp_Emg_Symbol = Nothing

        'Instanciar icono fault
        bmpApp = OEM.cIMG_APP_ICON.ToBitmap
        Dim bmpApp_Flt_Symbol = My.Resources.ico_map_zones_tab_flt
        Dim bmpApp_Flt As Bitmap = New Bitmap(64, 64)
        Dim g2 As Graphics = Graphics.FromImage(bmpApp_Flt)
        g2.DrawImage(bmpApp, New RectangleF(New PointF(0, 0), New SizeF(64, 64)))
        g2.DrawImage(bmpApp_Flt_Symbol, New RectangleF(New PointF(32, 32), New SizeF(32, 32)))
        g2.Save()
        icoAppFlt = Icon.FromHandle(bmpApp_Flt.GetHicon)
        g2.Dispose()
        bmpApp_Flt.Dispose()
        bmpApp_Flt = Nothing
        bmpApp.Dispose()
        bmpApp = Nothing
        bmpApp_Flt_Symbol.Dispose()
        bmpApp_Flt_Symbol = Nothing


        'Hidden during program load
        Me.Hide()
		Me.Font = CustomFont.GetInstance(10.0!, FontStyle.Regular)

        'Menú principal superior
        mnuPrincipal.Renderer = New CustomMenuStripRenderer(New clsDefaultColorScheme)
        CType(mnuPrincipal.Renderer, CustomMenuStripRenderer).bDrawBorder = True
        mnuPrincipal.Font = CustomFont.GetInstance(9.0!, FontStyle.Regular)

        'Dummy panel to fill background of MainForm during race conditions... (avoiding panel title bar trash)
        dummypanel = New Panel()
		With dummypanel
			.BackColor = SystemColors.Control
			.Size = Me.Size
			.Location = New Point(0,0)
		End With
        Me.Controls.Add(dummypanel)
        dummypanel.BringToFront()

        'Inicialización de interface. Barra de estado inferior y menús
        MyBase.Show()
        pInitDockPanel()

		'Entorno de espera
		pnlWaitingMessage.Font = CustomFont.GetInstance(9.0!, FontStyle.Regular)
		lblWaitingMessage.Font = CustomFont.GetInstance(9.0!, FontStyle.Regular)

        'Zone Volume Control toolbar
        tsZonesVolumeMain.Renderer = New CustomMenuStripRenderer(New clsDefaultColorScheme)
        CType(tsZonesVolumeMain.Renderer, CustomMenuStripRenderer).bDrawBorder = True
        tsZonesVolumeMain.Font = CustomFont.GetInstance(8.0!, FontStyle.Regular)

        'Dock Panel Properties
        ToolStripContainer1.BackColor = dockPanel.DockBackColor
        ToolStripContainer1.TopToolStripPanel.BackColor = ToolStripContainer1.BackColor
        ToolStripContainer1.LeftToolStripPanel.BackColor = ToolStripContainer1.BackColor
        ToolStripContainer1.RightToolStripPanel.BackColor = ToolStripContainer1.BackColor
        ToolStripContainer1.BottomToolStripPanel.BackColor = ToolStripContainer1.BackColor

        'Layout management: Initialize layout to default and room for new ones to be created or deleted
        layoutParams = New clsLayoutParameters

        'Configuración de Mutex para control de cambios en entorno VASbridge 
        'Y valor temporizador de control
        _mtxNeedUpdate = New Mutex
        _mtxZonesUpdate = New Mutex
        tmrUpdateNEO.Interval = cTMR_NEO_UPDATE_TICK
        tmrZnVolChangeDown.Interval = cTMR_ZN_VOL_CHANGE_INIT
        tmrZnVolChangeUp.Interval = cTMR_ZN_VOL_CHANGE_INIT

        'Temporizador de actualización temporal zonas de audio
        tmrSafeZonesUpdate = New Timers.Timer
        tmrSafeZonesUpdate.Interval = cTMR_SAFE_ZN_UPDATE_INTERVAL


        ' Menu items for empty OEM URLs are hidden. The separator is also hidden when neither help
        ' nor support remains visible.
        If OEM.cUPDATE_URL = String.Empty Then UpdateToolStripMenuItem.Visible = False
		If OEM.cSUPPORT_URL = string.Empty Then SupportToolStripMenuItem.Visible = False
		If Not (HelpToolStripMenuItem1.Visible Or SupportToolStripMenuItem.Visible) Then ToolStripSeparator3.Visible = False

        ' The last saved layout is loaded into a freshly reset workspace with the dock panel
        ' hidden. Otherwise the startup layout from the application folder is used.
        If File.Exists(Main.cDEFAULT_LAYOUT_FILE_FULLPATH) Then
			pResetLayout()
			dockPanel.Hide()
            fbLoadLayout(Main.cDEFAULT_LAYOUT_FILE_FULLPATH)
			dockPanel.Show()
		Else
			pLoadDefaultLayout()
		End If
		' Loading a layout closes the monitor through pCloseContentsAndPanes, so the monitor is
		' created only after the load.
		pCreateSystemMonitorForm()

		' configMode starts False, so this hides the main menu and disables end-user docking until
		' Shift+Alt+C is pressed.
		pUpdateConfigMode()

		' fbLoadLayout rebuilt layoutParams from the panel's ParamString, so this is the IP saved
		' with the loaded layout.
		If Not layoutParams.ip Is Nothing Then
			pConnect(layoutParams.ip.ToString)
		End If

		dummypanel.Hide()

        Me.Focus()
        ' Moves the gain toolbar to the panel and position stored in the layout parameters.
        pUpdateMainZnVolToolbarPosition()
        Me.ResumeLayout()
    End Sub

	''' <summary>
	''' Disposes any previous dock panel and builds a fresh one in SDI document mode inside the
	''' content panel of ToolStripContainer1. Load calls it, and so does fbLoadLayout when it needs
	''' a clean panel to restore the snapshot into. The NEOc theme is applied with isInit True, so
	''' no layout is saved or reloaded here.
	''' </summary>
	Private Sub pInitDockPanel()
		If Not dockPanel Is Nothing Then
			dockPanel.Dispose()
		End If
		dockPanel = New DockPanel()
        dockPanel.SuspendLayout()
		dockPanel.Parent = Me
		dockPanel.Dock = DockStyle.Fill
        dockPanel.DocumentStyle = DocumentStyle.DockingSdi
		dockPanel.ShowTabList = False
		dockPanel.ShowDocumentIcon = False
		' isInit True skips the save-close-reload sequence that pSetLayoutStyle runs for a user
		' theme change.
		pSetLayoutStyle(LayoutStyles.NEOc, True)

		AddHandler dockPanel.ActiveContentChanged, AddressOf hDockPanelActivePanelChanged

		ToolStripContainer1.ContentPanel.Controls.Add(dockPanel)
		dockPanel.BringToFront()
		dockPanel.UpdateDockWindowZOrder(DockStyle.Bottom, True)	'Moves bottom dockstate windows to most front (over to left and top windows)

		dockPanel.ResumeLayout()
	End Sub

	''' <summary>
	''' The discover pane can be closed only in config mode. It is shown floating in a 640x480
	''' rectangle, and its size is set again after Show.
	''' </summary>
	Private Sub pCreateDiscoverForm()
		frmDiscover = New frmDiscover
		AddHandler frmDiscover.evOpenMasterConnection, AddressOf hDiscoverOpenMasterConnection
		AddHandler frmDiscover.evCancelConnection, AddressOf hDiscoverCancelConnection
		frmDiscover.CloseButton = configMode
		frmDiscover.CloseButtonVisible = configMode

		' The lambda drops the event arguments. hDiscoverFormClose disposes the pane and clears
		' frmDiscover, so the menu handler creates a new one next time.
		AddHandler frmDiscover.FormClosed, Sub() hDiscoverFormClose()
		frmDiscover.Show(dockPanel, New Rectangle(0, 0, 640, 480))
        frmDiscover.Width = 640
        frmDiscover.Height = 480

	End Sub

	''' <summary>
	''' The monitor is not dock content. It is embedded as a non-top-level child in pnlBottom, so
	''' layout files never restore it, and each layout load must be followed by a call to this
	''' method.
	''' </summary>
	Private Sub pCreateSystemMonitorForm()
		frmMonitor = New frmSystemMonitor
		frmMonitor.TopLevel = False
		frmMonitor.BackColor = dockPanel.DockBackColor
		pnlBottom.Controls.Add(frmMonitor)
		frmMonitor.Dock = DockStyle.Fill
		frmMonitor.Show()
	End Sub

	''' <summary>
	''' persistString is the part after the comma in a saved layout entry and is handed to the
	''' pane's constructor. A new pane is filled at once when the bridge is connected; otherwise it
	''' waits for the next reload.
	''' </summary>
	Private Sub pCreateSystemSourcesForm(Optional persistString As String = Nothing)
		frmSources = New frmSystemSources(persistString)
		AddHandler frmSources.FormClosed, Sub() hSourcesFormClose()
		AddHandler frmSources.evRouteNone, AddressOf hFrmSourcesRouteNone
		AddHandler frmSources.evRouteSource, AddressOf hFrmSourcesRouteSource
		AddHandler frmSources.evSearchZonesWithSource, AddressOf hFrmSourcesSearchZonesWithSource
		AddHandler frmSources.evSourcesMute, AddressOf hFrmSourcesMute
		AddHandler frmSources.evSourcesVolume, AddressOf hFrmSourcesVolume
		AddHandler frmSources.evSourceListUpdateRequest, AddressOf hFrmSourcesUpdateRequest

        frmSources.ShowIcon = True
		frmSources.CloseButton = configMode
		frmSources.CloseButtonVisible = configMode
        frmSources.Show(dockPanel, DockState.DockLeft)
		frmSources.pSetConfigMode(configMode)
		' The pane's source-gain checkbox follows the value stored in the layout parameters.
		frmSources.chkEnableSourceVolume.Checked = layoutParams.enableSourceGainControls

		If nbSystem.Connected Then pUpdateSources()
    End Sub

	Private Sub pCreateSystemEventsForm(Optional persistString As String = Nothing)
		frmEvents = New frmSystemEvents(persistString)
		AddHandler frmEvents.FormClosed, Sub() hEventsFormClose()
		frmEvents.CloseButton = configMode
		frmEvents.CloseButtonVisible = configMode
		AddHandler frmEvents.evSendUdpTextCommand, AddressOf hFrmEventsSendUdpTextCmd
		AddHandler frmEvents.evSendUdpBinCommand, AddressOf hFrmEventsSendUdpBinCmd

		frmEvents.ShowIcon = True
		frmEvents.Show(dockPanel, DockState.DockLeft)
		frmEvents.pSetConfigMode(configMode)
        ' Trigger list is filled at once only while connected; otherwise pUpdateNEO fills it on
        ' the next reload.
        If nbSystem.Connected Then pUpdateUdpTriggers()
    End Sub

	''' <summary>
	''' The current selection is pushed into the new pane, so a re-created zones list shows the same
	''' zones as the maps and the gain toolbar.
	''' </summary>
	Private Sub pCreateSystemZonesForm(Optional persistString As String = Nothing)
		frmZones = New frmSystemZones(persistString)
		AddHandler frmZones.FormClosed, Sub() hZonesFormClose()
		AddHandler frmZones.evZoneListUpdateRequest, AddressOf hZoneListUpdateRequest
		AddHandler frmZones.evZoneSelectionChanged, AddressOf hZoneListSelectionChanged
		frmZones.pSetConfigMode(configMode)
		frmZones.pSelectZones(selectedZones)
		frmZones.Show(dockPanel, DockState.DockLeft)
	End Sub

    ''' <summary>
    ''' Shares the update request handler with the zones list. Its selection handler forwards
    ''' changes to the zones list, just as the zones list's handler forwards them here.
    ''' </summary>
    Private Sub pCreateSystemZoneMapsForm(Optional persistString As String = Nothing)
        frmZoneMaps = New frmSystemZoneMaps(persistString)
        AddHandler frmZoneMaps.FormClosed, Sub() hZoneMapsFormClose()
        AddHandler frmZoneMaps.evZoneListUpdateRequest, AddressOf hZoneListUpdateRequest
		AddHandler frmZoneMaps.evZoneSelectionChanged, AddressOf hZoneMapsSelectionChanged
		frmZoneMaps.pSetConfigMode(configMode)
        frmZoneMaps.pSelectZones(selectedZones)
        ' A layout's maps are placed by dockPanel.LoadFromXml. Shown here first, the form would be
        ' moved there with its windows made, and Mono leaves each restored widget's first window behind.
        If persistString Is Nothing Then frmZoneMaps.Show(dockPanel, DockState.Document)
    End Sub

	''' <summary>
	''' Disconnects first and then saves the default layout while the panes still exist. After that
	''' it stops polling, disposes the bridge and closes the remaining panes.
	''' </summary>
	Private Sub MainForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
		pDisconnect()

        'Guarda Layout por defecto (última aplicación...) 
        pSaveDefaultLayout()
		tmrUpdateNEO.Stop()
		If Not nbSystem Is Nothing Then
			nbSystem.pDisconnect()
			nbSystem.Dispose()
			nbSystem = Nothing
		End If
		If Not frmDiscover Is Nothing Then
			frmDiscover.Close()
		End If
		pCloseContentsAndPanes()

        dockPanel = Nothing
    End Sub

	''' <summary>
	''' uCount is left at 0, and dwTimeout sets the flash rate to the poll interval. With
	''' FLASHW_TIMER, flashing continues until a call with FLASHW_STOP.
	''' </summary>
	Public Sub FlashIcon(Handle As Integer, Flags As Integer)
		Dim NewFlash As New FLASHWINFO()
		NewFlash.cbSize = Marshal.SizeOf(NewFlash)
		NewFlash.hwnd = Handle
		NewFlash.dwFlags = Flags
		NewFlash.dwTimeout = cTMR_NEO_UPDATE_TICK
		FlashWindowEx(NewFlash)
	End Sub

	''' <summary>
	''' The static prevFlash keeps the last state across calls, so FlashWindowEx runs only on a
	''' change. pSetSystemState passes the emergency flag on every poll, but only the first True
	''' starts flashing (flags 0+2+4 = 6, the taskbar button until stopped), and only the first
	''' False stops it.
	''' </summary>
	Private Sub pFlashTaskbarIcon(doIt As Boolean)
		Static prevFlash As Boolean = False
		If prevFlash <> doIt Then
			If doIt Then
				FlashIcon(Me.Handle.ToInt32, FLASHW_STOP + FLASHW_TRAY + FLASHW_TIMER)
			Else
				FlashIcon(Me.Handle.ToInt32, FLASHW_STOP)
			End If
			prevFlash = doIt
		End If
	End Sub

    Private Sub MainForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Shift+Alt+C toggles config mode. KeyPreview is set in the designer so the form sees the
        ' keys even when a pane has focus. It acts on key-down: under Mono the main menu strip takes
        ' the keyboard at Alt+C, so the key-up never reaches the form.
        If (e.KeyCode = Keys.C) AndAlso (e.Shift And e.Alt) Then
			configMode = Not configMode
            pUpdateConfigMode()
            Me.Focus()
        End If
    End Sub

    ''' <summary>
    ''' An unparsable IP only shows a message and changes nothing. A valid one is stored in
    ''' layoutParams so it is saved with the layout, the state flags are reset and fConnect is
    ''' called. Polling starts on OK; otherwise everything is torn down with pDisconnect.
    ''' layoutParams.ip must not be Nothing on entry, since Equals is called on it; every caller
    ''' sets or reads it first.
    ''' </summary>
    Private Sub pConnect(ip As String)
		Dim address As IPAddress = Nothing
		If IPAddress.TryParse(ip, address) Then
			If Not layoutParams.ip.Equals(address) Then layoutParams.ip = address
			' The connection attempt is logged only when no connection was already wanted, so a
			' reconnect does not add a second line.
			If Not _connectionActive Then frmMonitor.pConnectionTry(ip)
			pShowWaitingMessage(True, My.Resources.NoticeWaitingForConnectionWithSystem & " (" & ip & ")", True)
			_firstConnect = True
			_connectionActive = True
			_connected = False
			_onDate = False
            _model = String.Empty
            If nbSystem.fConnect(layoutParams.ip.ToString, OEM.cAPP_NAME & " v" & Application.ProductVersion) = VASbridge.ERR_CODES.OK Then	'changed by .OpenZoneConnection to connect system automatically (UCA plays audio by default)
                tmrUpdateNEO.Start()
            Else
                pDisconnect()
                frmMonitor.pAddLogLine(My.Resources.ErrorWrongIPAddress & " (" & layoutParams.ip.ToString & ")", True)
            End If
        Else
            MsgBox(My.Resources.ErrorWrongIPAddress, MsgBoxStyle.Exclamation, OEM.cAPP_NAME)
        End If
    End Sub

    ''' <summary>
    ''' The waiting panel is hidden only when it shows the connecting or synchronizing text, so a
    ''' layout-loading message stays up. A final pUpdateNEO pass pushes the disconnected state to
    ''' the monitor, title and toolbar.
    ''' </summary>
    Private Sub pDisconnect()
        'Update GUI Controls
        If lblWaitingMessage.Text.StartsWith(My.Resources.NoticeSynchronizingDataWithSystem) Or lblWaitingMessage.Text.StartsWith(My.Resources.NoticeWaitingForConnectionWithSystem) Then pShowWaitingMessage(False, Nothing)
        tmrUpdateNEO.Stop()
        pClearPanelsData()

        nbSystem.pDisconnect()
        _connectionActive = False
        _connected = False
        _onDate = False
        ' With _connectionActive now False, this pass shows no waiting message.
        pUpdateNEO()
    End Sub

    Private Sub hNbSystemOnDate()
        pNeedUpdate()
    End Sub

    ''' <summary>
    ''' The flag is only raised here. The UI poll does the actual reload, so callers on any thread
    ''' never touch the window.
    ''' </summary>
    Public Sub pNeedUpdate()
        If Not _mtxNeedUpdate Is Nothing Then
            _mtxNeedUpdate.WaitOne()
            _needUpdate = True
            _mtxNeedUpdate.ReleaseMutex()
        End If
    End Sub

    ''' <summary>
    ''' Stopping around the update keeps a slow update from overlapping the next tick, so the
    ''' one-second interval counts from the end of each pass.
    ''' </summary>
    Private Sub hTmrUpdateNEO_Tick(sender As Object, e As EventArgs) Handles tmrUpdateNEO.Tick
        tmrUpdateNEO.Stop()
        pUpdateNEO()
        tmrUpdateNEO.Start()
    End Sub

    ''' <summary>
    ''' Reads the link, on-date flag and model from the bridge. A connection to a model without the
    ''' OEM master prefix is treated as not connected. The method then pushes link, DIS, EMG and FLT
    ''' to the monitor and the panes, reloads data when _needUpdate is set and refreshes the
    ''' vumeters.
    ''' </summary>
    Private Sub pUpdateNEO()
        Me.SuspendLayout()
        If Not nbSystem Is Nothing Then
            ' The gain toolbar enable state depends on _connected, so it is recomputed whenever
            ' the link changes.
            If _connected <> nbSystem.Connected Then
                _connected = nbSystem.Connected
                pUpdateMainZoneVolumeControls()
            End If
            _onDate = nbSystem.OnDate
            _model = nbSystem.Model
            If _model Is Nothing Then _model = String.Empty
        Else
            _connected = False
            _onDate = False
            _model = String.Empty
        End If

        If _connected Then
            ' The prefix test is case-insensitive. Any other model falls through to the
            ' not-connected branch below, which shows the waiting message for the wanted IP.
            If _model.ToLower.StartsWith(OEM.DEFAULT_MASTER_PREFIX.tolower) Then
                If _onDate Then
                    pShowWaitingMessage(False, String.Empty, False)
                Else
                    ' Right after a connection the sync message is shown once. The first poll that
                    ' finds OnDate true hides it again.
                    If _firstConnect Then
                        pShowWaitingMessage(True, My.Resources.NoticeSynchronizingDataWithSystem & " (" & layoutParams.ip.ToString & ")", False)
                        _firstConnect = False
                    End If
                End If
            Else
                _connected = False  'Different hardware (not allowed)
            End If
        End If

        If _connected Then
            ' An empty location is passed as Nothing, so the title gets no location suffix.
            If nbSystem.Location <> String.Empty Then
                pSetSystemState(_connectionActive, True, nbSystem.DIS, nbSystem.EMG, nbSystem.FLT, layoutParams.ip, nbSystem.Location)
            Else
                pSetSystemState(_connectionActive, True, nbSystem.DIS, nbSystem.EMG, nbSystem.FLT, layoutParams.ip, Nothing)
            End If
            pUpdateMainZoneVolumeControls()
            ' During an emergency any running gain ramp is stopped on every poll.
            If nbSystem.EMG Then pStopRunningGainTimers()
            If _needUpdate Then
                ' The flag is cleared before reloading, so a request raised during the reload sets
                ' it again and causes one more reload on the next tick.
                _mtxNeedUpdate.WaitOne()
                _needUpdate = False
                _mtxNeedUpdate.ReleaseMutex()
                pUpdateSources()
                pUpdateZones()
                pUpdateUdpTriggers()
            End If
        Else
            _model = String.Empty
            If Not nbSystem Is Nothing AndAlso nbSystem.Location <> String.Empty Then
                pSetSystemState(_connectionActive, False, False, False, False, layoutParams.ip, nbSystem.Location)
            Else
                pSetSystemState(_connectionActive, False, False, False, False, layoutParams.ip, Nothing)
            End If
            ' While a connection is wanted but not established, the waiting message with its
            ' cancel button is shown again on every tick.
            If _connectionActive Then pShowWaitingMessage(True, My.Resources.NoticeWaitingForConnectionWithSystem & " (" & layoutParams.ip.ToString & ")", True)
        End If

        pUpdateZoneVumeters()
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Exceptions are swallowed, so a failed read leaves the pane unchanged. srcs and srcsCN are
    ''' replaced here outside the zone mutex.
    ''' </summary>
    Public Sub pUpdateSources()
		Try
			If (Not nbSystem Is Nothing) AndAlso (Not frmSources Is Nothing) AndAlso (nbSystem.Connected) Then
				srcs = nbSystem.SourcesInfo
                srcsCN = nbSystem.CobranetSourcesInfo
                frmSources.pUpdateSources(srcs, srcsCN, nbSystem.ACSI)
            End If
		Catch ex As Exception

		End Try
    End Sub

	''' <summary>
	''' Fresh zone and source data is fetched under the zone mutex only when connected and at least
	''' one zone pane exists. The panes are handed the last snapshot even when disconnected.
	''' </summary>
	Private Sub pUpdateZones()
		Try
			If Not nbSystem Is Nothing Then
				If Not frmZoneMaps Is Nothing OrElse Not frmZones Is Nothing Then
					If nbSystem.Connected Then
						_mtxZonesUpdate.WaitOne()
						zns = nbSystem.ZonesInfo
						srcs = nbSystem.SourcesInfo
						srcsCN = nbSystem.CobranetSourcesInfo
                        _mtxZonesUpdate.ReleaseMutex()
                    End If
				End If
				If Not frmZoneMaps Is Nothing Then frmZoneMaps.pUpdateZones(zns, srcs, srcsCN)
				If Not frmZones Is Nothing Then frmZones.pUpdateZones(zns, srcs, srcsCN)
			End If
		Catch ex As Exception

		End Try
	End Sub

	Public Sub pUpdateUdpTriggers()
		Try
			If (Not nbSystem Is Nothing) AndAlso (nbSystem.Connected AndAlso (Not frmEvents Is Nothing)) Then frmEvents.pSetUdpTrgList(nbSystem.UdpTriggersInfo)
		Catch ex As Exception

		End Try
	End Sub

    ''' <summary>
    ''' Any error jumps to L0 and skips the rest of the method. Zones are numbered from 1 on the
    ''' bridge and stored at index zone-1. When disconnected or without zones, the zones pane
    ''' receives an empty array.
    ''' </summary>
    Public Sub pUpdateZoneVumeters()
        On Error GoTo L0
		Dim znVus() as SByte = {}

        If (nbSystem.Connected) AndAlso (nbSystem.ZoneCount > 0) Then
            ReDim znVus(nbSystem.ZoneCount - 1)
            For zn As Integer = 0 To nbSystem.ZoneCount - 1
                nbSystem.fGetZoneVumeter(zn + 1, znVus(zn))
            Next
        End If

        If Not frmZones Is Nothing Then frmZones.pUpdateZoneVumeters (znVus)
L0:
    End Sub

    ''' <summary>
    ''' Routes every selected zone to srcId; 0 is the value used by the route-none action. A reload
    ''' is requested so the panes show the new routing.
    ''' </summary>
    Public Sub pRouteSource (srcId As Byte)
		Try
			nbSystem.fSetZonesRoute(selectedZones, srcId, False)
			pNeedUpdate()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The event-manager subscription is renewed on each tick while the events pane exists and
    ''' cancelled once it is gone. Active and running events are shown one per line, and both boxes
    ''' are emptied while disconnected.
    ''' </summary>
    Private Sub tmrCheckSubscriptions_Tick(sender As Object, e As EventArgs) Handles tmrCheckSubscriptions.Tick
		Try
			Dim doIt As Boolean = True
			If frmEvents Is Nothing Then doIt = False
			If (Not nbSystem Is Nothing) Then
				With nbSystem
					If doIt Then
						.pActivateEventManagerSubscription()
						If .Connected Then
							'Get Active Events
							frmEvents.tbxActiveEvents.Text = String.Join(vbCrLf, .ActiveEvents)
							frmEvents.tbxRunningEvents.Text = String.Join(vbCrLf, .RunningEvents)
						Else
							frmEvents.tbxActiveEvents.Text = String.Empty
							frmEvents.tbxRunningEvents.Text = String.Empty
						End If
					Else
						'Cancel eventManager updates
						.pCancelEventManagerSubscription()
					End If
				End With
			End If
		Catch ex As Exception
		End Try
    End Sub

    ''' <summary>
    ''' Empties the grids and lists of whatever panes exist, so no stale data stays visible after a
    ''' disconnect.
    ''' </summary>
    Private Sub pClearPanelsData()
		If Not frmSources Is Nothing Then frmSources.dgvSources.Rows.Clear()
		If Not frmEvents Is Nothing Then frmEvents.dgvUdpTriggers.Rows.Clear()
		If Not frmZoneMaps Is Nothing Then
			frmZoneMaps.pResetTabMapsIcons()
            frmZoneMaps.pClearZonesInfo()
		End If
		If Not frmZones Is Nothing Then frmZones.pClearZoneList()
    End Sub

    ''' <summary>
    ''' The main menu and end-user docking are available only in config mode. Leaving config mode
    ''' closes the discover pane, and every open pane gets the new mode. Hiding and showing the dock
    ''' panel around the changes forces its background to repaint.
    ''' </summary>
    Private Sub pUpdateConfigMode()
		mnuPrincipal.Visible = configMode
		mnuPrincipal.Refresh() 'force Invalidate() to clear up background control form
		dockPanel.Hide()	'again, force clear background of dockpanel !!
        If Not frmZoneMaps Is Nothing Then frmZoneMaps.pSetConfigMode(configMode)
		If Not frmDiscover Is Nothing AndAlso configMode = False Then frmDiscover.Close()
		If Not frmEvents Is Nothing Then frmEvents.pSetConfigMode(configMode)
		If Not frmSources Is Nothing Then frmSources.pSetConfigMode(configMode)
		If Not frmZones Is Nothing Then frmZones.pSetConfigMode(configMode)
		If Not dockPanel Is Nothing Then
			dockPanel.AllowEndUserDocking = configMode
			dockPanel.AllowEndUserNestedDocking = configMode
		End If
		dockPanel.Show() 'again, force repaint background dockpanel!!
	End Sub

	''' <summary>
	''' The static connecting flag ignores a second request while one is being handled. A request
	''' acts when no IP is known yet, when the IP differs, or when it is the same IP with no active
	''' connection; a request for the already active IP is ignored. An active link is first logged
	''' as down on the monitor and disconnected.
	''' </summary>
	Private Sub hDiscoverOpenMasterConnection(ip As String, mac As String)
		On Error GoTo L0
		Static connecting As Boolean = False
		If connecting Then Exit Sub
		connecting = True
		If layoutParams.ip Is Nothing OrElse layoutParams.ip.ToString <> ip OrElse ((layoutParams.ip.ToString = ip) And Not _connectionActive) Then
			pClearPanelsData()
			Dim address As IPAddress = Nothing
			If IPAddress.TryParse(ip, address) Then
				If _connectionActive Then
					If nbSystem.Location Is Nothing OrElse nbSystem.Location = String.Empty Then
						frmMonitor.pSetLinkState(False, layoutParams.ip.ToString, Nothing)
					Else
						frmMonitor.pSetLinkState(False, layoutParams.ip.ToString, nbSystem.Location)
					End If
					pDisconnect()
				End If
				layoutParams.ip = address
				pConnect(ip)
			End If
		End If
' Reached both after the normal path and after any error, so the guard flag is always released.
L0:
		connecting = False
	End Sub

	''' <summary>
	''' The cancellation is logged only while a connection is wanted but not yet established.
	''' </summary>
	Private Sub hDiscoverCancelConnection()
		If (_connectionActive And Not _connected) Then frmMonitor.pAddLogLine(My.Resources.MonitorConnectionCancelled & " (" & layoutParams.ip.ToString & ")", True)
		pDisconnect()
	End Sub

    Private Sub hDiscoverFormClose()
        Me.BringToFront()
        frmDiscover.Dispose()
        frmDiscover = Nothing
    End Sub

    Private Sub hFrmSourcesRouteNone()
        pRouteSource(0)
    End Sub

    Private Sub hFrmSourcesRouteSource(srcId As Byte)
        pRouteSource(srcId)
    End Sub

    ''' <summary>
    ''' An empty or missing list is turned into a request for source 0. The method selects every
    ''' zone in the snapshot whose source is in the list, and the zone maps then blink the result.
    ''' </summary>
    Private Sub hFrmSourcesSearchZonesWithSource(srcIds() As Byte)
        If srcIds Is Nothing Then ReDim srcIds(0)
        If srcIds.Length = 0 Then ReDim srcIds(0)
		_mtxZonesUpdate.WaitOne()
        ' Starts from an empty selection. Each match grows the array by one, so the order follows
        ' zns.
        ReDim selectedZones(-1)
        For zn As Integer = 0 To zns.Length - 1
            If Array.IndexOf(srcIds, zns(zn).Source) >= 0 Then
                ReDim Preserve selectedZones(selectedZones.Length)
                selectedZones(selectedZones.Length - 1) = zns(zn).Id
            End If
        Next
		_mtxZonesUpdate.ReleaseMutex()
        If Not frmZones Is Nothing Then frmZones.pSelectZones(selectedZones)
        If Not frmZoneMaps Is Nothing Then
            frmZoneMaps.pSelectZones(selectedZones)
            Threading.Thread.Sleep(1)
            frmZoneMaps.pBlinkCurrentMapSelection()
        End If
    End Sub

    Private Sub hSourcesFormClose()
        frmSources.Dispose()
        frmSources = Nothing
    End Sub

	Private Sub hFrmSourcesMute(srcIds() As UShort, mute As Boolean)
        Try
            If Not nbSystem Is Nothing Then nbSystem.fSetSourcesMute(srcIds, mute)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub hFrmSourcesVolume (srcIds() As UShort, vols() As SByte)
        Try
            nbSystem.fSetSourcesVolume(srcIds, vols, False)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub hFrmSourcesUpdateRequest()
        If Not nbSystem Is Nothing Then pNeedUpdate()
    End Sub

    Private Sub hZonesFormClose()
        frmZones.Dispose()
        frmZones = Nothing
    End Sub

    Private Sub hZoneListUpdateRequest()
        If Not nbSystem Is Nothing Then pNeedUpdate()
    End Sub

    ''' <summary>
    ''' The passed array becomes the shared selection by reference, and Nothing becomes an empty
    ''' selection. The maps and the gain toolbar follow it, and the gain arrays are rebuilt on the
    ''' next press because the ids no longer match.
    ''' </summary>
    Private Sub hZoneListSelectionChanged(znIds() As UShort)
        If znIds Is Nothing Then
            ReDim selectedZones(-1)
        Else
            selectedZones = znIds
        End If
        If Not frmZoneMaps Is Nothing Then frmZoneMaps.pSelectZones(selectedZones)
        pUpdateMainZoneVolumeControls()
    End Sub

    Private Sub hZoneMapsFormClose()
		frmZoneMaps.Dispose()
		frmZoneMaps = Nothing
	End Sub

	''' <summary>
	''' Mirror of the zones-list handler: a selection made on the maps is pushed into the zones
	''' list.
	''' </summary>
	Private Sub hZoneMapsSelectionChanged(znIds() As UShort)
		If znIds Is Nothing Then
			ReDim selectedZones(-1)
		Else
			selectedZones = znIds
		End If
		If Not frmZones Is Nothing Then frmZones.pSelectZones(selectedZones)
		pUpdateMainZoneVolumeControls()
    End Sub

    Private Sub hFrmEventsSendUdpTextCmd(cmd As String)
        Try
            nbSystem.pSendUdpTextCmd(cmd)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub hFrmEventsSendUdpBinCmd(cmd() As Byte)
        Try
            nbSystem.pSendUdpBinCmd(cmd)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub hEventsFormClose()
        frmEvents.Dispose()
        frmEvents = Nothing
    End Sub

    ''' <summary>
    ''' Activating a zone-map document brings its form to the front of the dock panel.
    ''' </summary>
    Private Sub hDockPanelActivePanelChanged(sender As Object, e As EventArgs)
        Try
			If (Not dockPanel.ActiveContent Is Nothing) Then
                If dockPanel.ActiveContent.GetType Is GetType(frmSystemZoneMaps) Then
                    DirectCast(dockPanel.ActiveContent, frmSystemZoneMaps).BringToFront()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows the dummy panel and a loading message, then saves the current layout to temp.layout in
    ''' the application-data folder. It loads the file in up to two passes, each of which
    ''' disconnects and closes all panes first. On any error it restores the snapshot into a fresh
    ''' dock panel, reports it and reconnects. It returns False for a missing file or a failed load,
    ''' and a missing default layout file is not reported.
    ''' </summary>
    Private Function fbLoadLayout(filename As String) As Boolean
        Dim success As Boolean = True
        dummypanel.Show()
        dummypanel.BringToFront()
        pShowWaitingMessage(True, My.Resources.LoadingLayout)
        dockPanel.Hide()
        dockPanel.SuspendLayout()
		Try
			Dim loadFailed As Boolean = False
            If File.Exists(filename) Then
                Dim tmpFile As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "temp.layout")
                ' A fresh user folder may not hold the application-data folder yet (~/.config under Mono).
                System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(tmpFile))

                pSaveLayoutToFile(tmpFile)

                Dim deserializeDockContent As DeserializeDockContent = New DeserializeDockContent(AddressOf pDeserializeLayoutFile)
                ' When both passes succeed, the file is loaded twice, and the workspace comes from
                ' the second pass.
                For i = 1 To 2
					Try
						pDisconnect()
                        pCloseContentsAndPanes()
                        dockPanel.LoadFromXml(filename, deserializeDockContent)
                    Catch ex As Exception
                        loadFailed = True
                        Exit For
                    End Try
                Next
                ' The snapshot holds the workspace as it was before this load, so a bad file
                ' brings back the previous panes and parameters.
                If loadFailed Then
					pInitDockPanel()
                    dockPanel.LoadFromXml(tmpFile, deserializeDockContent)

                    MsgBox(My.Resources.ErrorLayoutFileReadError)
					pConnect(layoutParams.ip.ToString)
					success = False
				End If
            Else
                If filename <> Main.cDEFAULT_LAYOUT_FILE_FULLPATH Then MsgBox(My.Resources.ErrorFileDoesntExist)
                success = False
            End If
		Catch ex As Exception
			MsgBox(My.Resources.ErrorLayoutFileReadError)
			success = False
		Finally
			' Runs on success and on failure, so layoutParams always matches the ParamString now
			' held by the dock panel; after a fallback, that is the snapshot's. Bad or missing
			' JSON gives default parameters.
			layoutParams = foGetLayoutParametersSerializationObject(dockPanel.ParamString)

			Main.defaultSelectionColor = layoutParams.selectionColor

            Me.Refresh
            pSetFullScreenMode(layoutParams.fullScreen)
			tsZonesVolumeMain.Visible = layoutParams.enableZoneGainControls
			If Not frmSources Is Nothing Then frmSources.chkEnableSourceVolume.Checked = layoutParams.enableSourceGainControls

			dockPanel.ResumeLayout()
            dockPanel.Show()
			pShowWaitingMessage(False, "", False)
            tsLblZonesVolume.BackColor = Color.Black
            dummypanel.Hide()
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Maps a saved entry to a new pane. The entry is either a full type name or "type,params",
    ''' split at the first comma. For example, "X.frmSystemZoneMaps,a,b" creates a zone-maps pane
    ''' with persistString "a,b". Unknown types give Nothing.
    ''' </summary>
    Private Function pDeserializeLayoutFile(persistString As String) As Object
        If persistString = GetType(frmSystemEvents).ToString Then
            pCreateSystemEventsForm()
            Return frmEvents
        ElseIf persistString = GetType(frmSystemSources).ToString Then
            pCreateSystemSourcesForm()
            Return frmSources
        ElseIf persistString = GetType(frmSystemZones).ToString Then
            pCreateSystemZonesForm()
            Return frmZones
        ElseIf persistString = GetType(frmSystemZoneMaps).ToString Then
            pCreateSystemZoneMapsForm()
            Return frmZoneMaps
        Else
            Dim index As Integer = persistString.IndexOf(",")
            If index >= 0 Then
                Dim type As String = persistString.Substring(0, index)
                Dim layoutParamString As String = persistString.Substring(index + 1, persistString.Length - index - 1)
                If type = GetType(frmSystemZoneMaps).ToString Then
                    pCreateSystemZoneMapsForm(layoutParamString)
                    Return frmZoneMaps
                ElseIf type = GetType(frmSystemSources).ToString Then
                    pCreateSystemSourcesForm(layoutParamString)
                    Return frmSources
                ElseIf type = GetType(frmSystemZones).ToString Then
                    pCreateSystemZonesForm(layoutParamString)
                    Return frmZones
                ElseIf type = GetType(frmSystemEvents).ToString Then
                    pCreateSystemEventsForm(layoutParamString)
                    Return frmEvents
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Closes the known panes first, and their FormClosed handlers dispose them and clear their
    ''' fields. It then detaches and closes any documents left, and finally closes float windows and
    ''' panes. Each collection is copied and walked backwards, because closing items changes it.
    ''' </summary>
    Private Sub pCloseContentsAndPanes()
        'Close contents
		If Not frmEvents Is Nothing Then frmEvents.Close()
		If Not frmDiscover Is Nothing Then frmDiscover.Close()
		If Not frmSources Is Nothing Then frmSources.Close()
		If Not frmZones Is Nothing Then frmZones.Close()
		If Not frmMonitor Is Nothing Then
			Try
				frmMonitor.Close()
			Catch ex As Exception
			End Try
		End If
        If not frmZoneMaps Is Nothing Then
            Try
                frmZoneMaps.pCloseZoneMaps()
            Catch ex As Exception
            End Try
        End If

        'Close documents 
        Dim docs() As IDockContent = dockPanel.DocumentsToArray
        For d As Integer = docs.Length - 1 To 0 Step -1
            Try
                ' Detaching the content from the panel before Close keeps the close from
                ' reorganizing the panel while the loop is still walking it.
                docs(d).DockHandler.DockPanel = Nothing
                docs(d).DockHandler.Close()
            Catch ex As Exception
            End Try
        Next

        If dockPanel.FloatWindows.Count > 0 Then
            Dim floats As List(Of FloatWindow) = dockPanel.FloatWindows.ToList
            For fw As Integer = floats.Count - 1 To 0 Step -1
                floats(fw).Close()
                floats(fw).Dispose()
            Next
        End If
        If dockPanel.Panes.Count > 0 Then
            Dim panes As List(Of DockPane) = dockPanel.Panes.ToList
            For p As Integer = panes.Count - 1 To 0 Step -1
                panes(p).CloseActiveContent()
                panes(p).Dispose()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Disconnects and closes every pane, then replaces layoutParams with defaults. That drops the
    ''' saved IP, so nothing reconnects until a new IP is chosen or a layout is loaded.
    ''' </summary>
    Private Sub pResetLayout()
        If Not dockPanel Is Nothing Then
            'Close contents and panes
            dockPanel.Hide()
            dockPanel.SuspendLayout()

            Try
                pDisconnect()
                pCloseContentsAndPanes()
            Catch ex As Exception
                MsgBox(My.Resources.ErrorLayoutFileReadError)
            Finally
                dockPanel.ResumeLayout()
                dockPanel.Show()
            End Try

			'Release layout parameters variable
			layoutParams = new clsLayoutParameters
            tsZonesVolumeMain.Visible = layoutParams.enableZoneGainControls
        End If
    End Sub

	''' <summary>
	''' Creates the discover, sources and events panes in that order, each only when its flag is
	''' set.
	''' </summary>
	Private Sub pCreateDefaultLayoutForms(discover As Boolean, events As Boolean, player As Boolean, sources As Boolean)
		If discover Then pCreateDiscoverForm()
		If sources Then pCreateSystemSourcesForm()
		If events Then pCreateSystemEventsForm()
	End Sub

    ''' <summary>
    ''' The cancel button's visibility is set even when the panel is hidden. Update paints the
    ''' message at once, so it is visible while the UI thread is busy, for example during a layout
    ''' load.
    ''' </summary>
    Friend Sub pShowWaitingMessage(show As Boolean, txt As String, Optional showCancelConnect As Boolean = False)
		btnWaitingCancel.Visible = showCancelConnect
		pnlWaitingMessage.Visible = show
        If show Then
            lblWaitingMessage.Text = txt
            pnlWaitingMessage.Show()
            pnlWaitingMessage.BringToFront()
        Else
            pnlWaitingMessage.Hide()
        End If
        If show Then pnlWaitingMessage.Update()
    End Sub

    ''' <summary>
    ''' Does nothing until the monitor exists. Taskbar flashing follows the emergency flag even
    ''' without a link. The icon prefers emergency over fault and needs a link for either. The title
    ''' is rebuilt from the app name and license suffix on each call; when linked, a non-blank
    ''' location is added as " - location".
    ''' </summary>
    Friend Sub pSetSystemState(connectionActive As Boolean, link As Boolean, dis As Boolean, emg As Boolean, flt As Boolean, ipAddr As Net.IPAddress, locationString As String)
        If Not frmMonitor Is Nothing Then
			Dim ipAddrStr As String = String.Empty
			If ipAddr Is Nothing Then ipAddrStr = String.Empty Else ipAddrStr = ipAddr.ToString
			pFlashTaskbarIcon(emg)
            frmMonitor.pSetLinkState(link, ipAddrStr, locationString)
            frmMonitor.pSetDisState(dis)
            frmMonitor.pSetEmgState(emg)
            frmMonitor.pSetFltState(flt)
            If Not frmSources Is Nothing Then frmSources.pSetEmgMode(emg)
            If Not frmZoneMaps Is Nothing Then frmZoneMaps.pSetEmgMode(emg)
			If Not frmZones Is Nothing Then frmZones.pSetEmgMode(emg)
            If link And emg Then
                Me.Icon = icoAppEmg
            ElseIf link And flt Then
                Me.Icon = icoAppFlt
            Else
                Me.Icon = OEM.cIMG_APP_ICON
            End If
			Me.Text = OEM.cAPP_NAME & strLicensed
            If link Then
                If Not locationString Is Nothing AndAlso locationString.Trim <> String.Empty Then
                    locationString = " - " & locationString
                End If
                Me.Text = Me.Text & locationString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the menu strip with a vertical gradient from white to mid gray, using a new brush that
    ''' is disposed after each paint.
    ''' </summary>
    Private Sub mnuPrincipal_Paint(sender As Object, e As PaintEventArgs) Handles mnuPrincipal.Paint
        Dim g As Graphics = e.Graphics
        e.Graphics.SmoothingMode = SmoothingMode.HighSpeed
        Dim r As Rectangle = New Rectangle(0, 0, sender.Width, sender.Height)
        Dim b As LinearGradientBrush = New LinearGradientBrush(r, Color.White, Color.FromArgb(128, 128, 128), LinearGradientMode.Vertical)
        Dim fnt As Font = CustomFont.GetInstance(9.0!, FontStyle.Regular)
        ' Mono raises FontChanged, and so another Paint, on every assignment, even of an equal font.
        If Not sender.Font.Equals(fnt) Then sender.Font = fnt
        g.FillRectangle(b, r)
        b.Dispose()
    End Sub

    ''' <summary>
    ''' Creates the pane when there is none and replaces it when it has lost its dock panel.
    ''' Otherwise it shows and activates the existing pane. The four menu handlers below follow the
    ''' same pattern.
    ''' </summary>
    Private Sub DeviceDiscoverToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeviceDiscoverToolStripMenuItem.Click
        If frmDiscover Is Nothing Then
            pCreateDiscoverForm()
        ElseIf frmDiscover.DockPanel Is Nothing Then    'Fix rare frmDiscover crash
            frmDiscover.Dispose()
            pCreateDiscoverForm()
        Else
            frmDiscover.Show()
            frmDiscover.Activate()
            frmDiscover.Focus()
            frmDiscover.BringToFront()
        End If
    End Sub

    Private Sub SystemEventsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SystemEventsToolStripMenuItem.Click
        If frmEvents Is Nothing Then
            pCreateSystemEventsForm()
        ElseIf frmEvents.DockPanel Is Nothing Then    'Fix rare frmEvents crash
            frmEvents.Dispose()
            pCreateSystemEventsForm()
        Else
            frmEvents.Show()
            frmEvents.Activate()
            frmEvents.Focus()
            frmEvents.BringToFront()
        End If
    End Sub

    Private Sub SystemSourcesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SystemSourcesToolStripMenuItem.Click
        If frmSources Is Nothing Then
            pCreateSystemSourcesForm()
        ElseIf frmSources.DockPanel Is Nothing Then    'Fix rare frmSources crash
            frmSources.Dispose()
            pCreateSystemSourcesForm()
        Else
            frmSources.Show()
            frmSources.Activate()
            frmSources.Focus()
            frmSources.BringToFront()
        End If
    End Sub

    Private Sub SystemZonesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SystemZonesToolStripMenuItem.Click
       If frmZones Is Nothing Then
            pCreateSystemZonesForm()
        ElseIf frmZones.DockPanel Is Nothing Then    'Fix rare frmZones crash
            frmZones.Dispose()
            pCreateSystemZonesForm()
        Else
            frmZones.Show()
            frmZones.Activate()
            frmZones.Focus()
            frmZones.BringToFront()
        End If
    End Sub

    Private Sub ZoneMapsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZoneMapsToolStripMenuItem.Click
        If frmZoneMaps Is Nothing Then
            pCreateSystemZoneMapsForm()
        ElseIf frmZoneMaps.DockPanel Is Nothing Then 'Fix rare frmSystemZoneMaps crash
            frmZoneMaps.Dispose()
            pCreateSystemZoneMapsForm()
        Else
            frmZoneMaps.Show()
            frmZoneMaps.Activate()
            frmZoneMaps.Focus()
            frmZoneMaps.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Cancelling the dialog leaves everything untouched. After a load, float windows get focus and
    ''' the monitor is recreated, since loading closed it. The saved IP is connected only on
    ''' success; a failed load has already reconnected in fbLoadLayout.
    ''' </summary>
    Private Sub LoadToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoadToolStripMenuItem.Click
        Dim success As Boolean = False
        Dim loadLayout As OpenFileDialog = New OpenFileDialog
        loadLayout.DefaultExt = OEM.cAPP_COMMON_FILE_EXTENSION
        loadLayout.Filter = Application.ProductName & " - " & My.Resources.LayoutFiles + "(*." + OEM.cAPP_COMMON_FILE_EXTENSION + ")|*." + OEM.cAPP_COMMON_FILE_EXTENSION + "|" + My.Resources.AllFiles + " (*.*)|*.*"
        loadLayout.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        If loadLayout.ShowDialog() = DialogResult.OK Then
            success = fbLoadLayout(loadLayout.FileName)
        Else
            ' Nothing was loaded, so the panes and the monitor stay as they are.
            Exit Sub
        End If
        Dim floatingWindows() As FloatWindow = dockPanel.FloatWindows.ToArray
        For Each fw In floatingWindows
            fw.Focus()
        Next
        pCreateSystemMonitorForm()
        If success Then
            pUpdateMainZnVolToolbarPosition()
            If Not layoutParams.ip Is Nothing Then
                pConnect(layoutParams.ip.ToString)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The JSON layout parameters are stored in the panel's ParamString before SaveAsXml, so the
    ''' file carries both the pane arrangement and the parameters.
    ''' </summary>
    Private Sub pSaveLayoutToFile(filename As String)
        dockPanel.ParamString = fsGetLayoutParametersSerializationString()
        dockPanel.SaveAsXml(filename)
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        Dim saveLayout As SaveFileDialog = New SaveFileDialog
		saveLayout.DefaultExt = OEM.cAPP_COMMON_FILE_EXTENSION
        saveLayout.Filter = Application.ProductName & " - " & My.Resources.LayoutFiles + "(*." + OEM.cAPP_COMMON_FILE_EXTENSION + ")|*." + OEM.cAPP_COMMON_FILE_EXTENSION + "|" + My.Resources.AllFiles + " (*.*)|*.*"
        saveLayout.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        If saveLayout.ShowDialog() = DialogResult.OK Then
            Dim fwins() As FloatWindow = dockPanel.FloatWindows.ToArray
            For Each fw In fwins
                fw.BringToFront()
            Next
            pSaveLayoutToFile(saveLayout.FileName)
        End If
    End Sub

    ''' <summary>
    ''' File.Exists is false for a folder path, so CreateDirectory runs on every save; it does
    ''' nothing when the folder already exists. Float windows are brought to the front before the
    ''' layout is saved.
    ''' </summary>
    Private Sub pSaveDefaultLayout()
        'Si aún no existe el directorio "%APPDATA%\NEOcontrol" en la carpeta "Application Data", lo creamos y almacenamos el layout como "DefaultLayout". Si no créalo todo...
        If Not File.Exists(Main.cDEFAULT_USER_APPLICATION_DATA_FULLPATH) Then System.IO.Directory.CreateDirectory(Main.cDEFAULT_USER_APPLICATION_DATA_FULLPATH)
        Dim fwins() As FloatWindow = dockPanel.FloatWindows.ToArray
        For Each fw In fwins
            fw.BringToFront()
        Next
        pSaveLayoutToFile(Main.cDEFAULT_LAYOUT_FILE_FULLPATH)
    End Sub

    ''' <summary>
    ''' Resets the workspace, loads the startup layout and recreates the monitor. It connects only
    ''' when the layout loaded and carries an IP.
    ''' </summary>
    Private Sub DefaultLayoutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DefaultLayoutToolStripMenuItem.Click
        pResetLayout()
        Dim success As Boolean = pLoadDefaultLayout()
        pCreateSystemMonitorForm()
        If success AndAlso (Not layoutParams.ip Is Nothing) Then pConnect(layoutParams.ip.ToString)
    End Sub

    ''' <summary>
    ''' Leaves an empty workspace with only the monitor and the discover pane. The reset also
    ''' dropped the IP, so the user has to pick a device again.
    ''' </summary>
    Private Sub ClearLayoutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearLayoutToolStripMenuItem.Click
        pResetLayout()
        pCreateSystemMonitorForm()
        pCreateDiscoverForm()
    End Sub

    Private Function pLoadDefaultLayout() As Boolean
        Dim success As Boolean = False
        Try
            ' The startup layout is read from Resources/Layouts/startup_layout under the
            ' application folder.
            Dim startupLayoutFile As String = System.IO.Path.Combine(New String() {My.Application.Info.DirectoryPath, "Resources", "Layouts", "startup_layout"})
            success = fbLoadLayout(startupLayoutFile)
        Catch ex As Exception
            success = False
        End Try
        Return success
    End Function

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
		Dim AboutWindow As New frmAboutWindow
		AboutWindow.ShowDialog()
    End Sub

    Private Sub FullScreenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FullScreenToolStripMenuItem.Click
        ' A borderless window means full-screen mode is on, so the border style decides which way
        ' to toggle.
        If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None Then
            pSetFullScreenMode(False)
        Else
            pSetFullScreenMode(True)
        End If
    End Sub

    ''' <summary>
    ''' Full screen makes the window borderless and normal-sized and places it over the primary
    ''' monitor at 0,0. Window mode makes it sizable and maximized. The menu text flips accordingly,
    ''' and the choice is kept in layoutParams so it is saved with the layout.
    ''' </summary>
    Private Sub pSetFullScreenMode(enable As Boolean)
        If enable Then
            Me.SuspendLayout()
            dockPanel.SuspendLayout()
            Me.WindowState = FormWindowState.Normal
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Me.Height = Windows.Forms.SystemInformation.PrimaryMonitorSize.Height
            Me.Width = Windows.Forms.SystemInformation.PrimaryMonitorSize.Width
            Me.Location = New Point(0, 0)
            dockPanel.ResumeLayout()
            FullScreenToolStripMenuItem.Text = My.Resources.WindowMode
            Me.ResumeLayout()
        Else
            Me.SuspendLayout()
            dockPanel.SuspendLayout()
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            Me.WindowState = FormWindowState.Maximized
            FullScreenToolStripMenuItem.Text = My.Resources.FullScreenMode
            dockPanel.ResumeLayout()
            Me.ResumeLayout()
        End If
        layoutParams.fullScreen = enable
    End Sub

    Private Sub SupportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SupportToolStripMenuItem.Click
		Utils.pOpenURL(OEM.cSUPPORT_URL, New String() {})
    End Sub

    Private Sub UpdateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateToolStripMenuItem.Click
		Utils.pOpenURL(OEM.cUPDATE_URL, New String() {})
	End Sub

	''' <summary>
	''' Only settings that changed are applied. The language change is stored as a setting and does
	''' not take effect in the running window.
	''' </summary>
	Private Sub PreferencesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PreferencesToolStripMenuItem.Click
		Dim prefsDialog As New frmPreferences
		Dim sIdx As Integer = Array.IndexOf(Main.aLanguageOptions, Main.sLanguageSelected)
		prefsDialog.cbxLanguage.Items.AddRange(Main.aLanguageOptionsTexts)
		prefsDialog.cbxLanguage.SelectedIndex = sIdx
		prefsDialog.chkEnbleSourceVolumeControls.Checked = layoutParams.enableSourceGainControls
		prefsDialog.chkEnbleZoneVolumeControls.Checked = layoutParams.enableZoneGainControls
		prefsDialog.chkFullScreen.Checked = layoutParams.fullScreen
		If prefsDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
			If layoutParams.enableSourceGainControls <> prefsDialog.chkEnbleSourceVolumeControls.Checked Then
				If Not frmSources Is Nothing Then frmSources.chkEnableSourceVolume.Checked = prefsDialog.chkEnbleSourceVolumeControls.Checked
				layoutParams.enableSourceGainControls = prefsDialog.chkEnbleSourceVolumeControls.Checked
			End If
			If layoutParams.enableZoneGainControls <> prefsDialog.chkEnbleZoneVolumeControls.Checked Then
				tsZonesVolumeMain.Visible = prefsDialog.chkEnbleZoneVolumeControls.Checked
				layoutParams.enableZoneGainControls = prefsDialog.chkEnbleZoneVolumeControls.Checked
			End If
			If layoutParams.fullScreen <> prefsDialog.chkFullScreen.Checked Then
				layoutParams.fullScreen = prefsDialog.chkFullScreen.Checked
				pSetFullScreenMode(layoutParams.fullScreen)
			End If
			If prefsDialog.cbxLanguage.SelectedIndex <> sIdx Then
				' The warning is read once in the current culture and once in the chosen culture,
				' by switching the UI culture briefly. The culture is then switched back. The user
				' sees both texts in one message box, so it can be read whichever language they
				' know.
				Dim msgCurrent As String = My.Resources.WarningChangeLanguageReset
					My.Application.ChangeUICulture(Main.aLanguageOptions(prefsDialog.cbxLanguage.SelectedIndex))
                Dim msgChosen As String = My.Resources.WarningChangeLanguageReset
                My.Application.ChangeUICulture(Main.sLanguageSelected)
                Utils.pChangeMyAppScopedSetting("Language", Main.aLanguageOptions(prefsDialog.cbxLanguage.SelectedIndex))
					MsgBox(msgCurrent & vbCrLf & vbCrLf & msgChosen, MsgBoxStyle.Exclamation)
			End If
		End If
	End Sub

    Private Sub BlueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BlueToolStripMenuItem.Click
        pSetLayoutStyle(LayoutStyles.Blue)
    End Sub

    Private Sub DarkToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DarkToolStripMenuItem.Click
        pSetLayoutStyle(LayoutStyles.Dark)
    End Sub

    Private Sub LightToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LightToolStripMenuItem.Click
        pSetLayoutStyle(LayoutStyles.Light)
    End Sub

    Private Enum LayoutStyles
        Blue
        Dark
        Light
        NEOc
    End Enum

    ''' <summary>
    ''' Unknown values exit before anything changes. For a user change, the current layout is saved,
    ''' the panes are closed, the new theme with its tab fonts and float-window factory is applied,
    ''' and the saved default layout is loaded again. The monitor and connection are then restored,
    ''' because the load dropped both.
    ''' </summary>
    Private Sub pSetLayoutStyle(st As LayoutStyles, Optional isInit As Boolean = False)
        If Not theme Is Nothing Then theme.Dispose()
        Select Case st
            Case LayoutStyles.Blue
                theme = New VS2015BlueTheme
            Case LayoutStyles.Dark
                theme = New VS2015DarkTheme
            Case LayoutStyles.Light
                theme = New VS2015LightTheme
            Case LayoutStyles.NEOc
                theme = New VS2015NeoCtrlTheme
            Case Else
                Exit Sub
        End Select
        layoutStyle = st
        If Not isInit Then
            pSaveDefaultLayout()
            pCloseContentsAndPanes()
        End If
		Dim dockPaneStripSkin As DockPanelSkin = theme.Skin
		Dim TabFontDocks As Font = CustomFont.GetInstance(11.0!, FontStyle.Bold)
        ' Docked pane tabs use an 11 pt bold font and auto-hide tabs a 12 pt bold font from
        ' CustomFont.
        dockPaneStripSkin.DockPaneStripSkin.TextFont = TabFontDocks
        Dim TabFontWinds As Font = CustomFont.GetInstance(12.0!, FontStyle.Bold)
        dockPaneStripSkin.AutoHideStripSkin.TextFont = TabFontWinds
        dockPanel.Theme = theme
        dockPanel.Theme.Extender.FloatWindowFactory = New CustomFloatWindowFactory()
        dockPanel.ShowDocumentIcon = False
        theme.Dispose()
        If Not isInit Then
            fbLoadLayout(Main.cDEFAULT_LAYOUT_FILE_FULLPATH)
            ' Loading closed the monitor and dropped the connection (see fbLoadLayout).
            pCreateSystemMonitorForm()
            If Not layoutParams.ip Is Nothing Then pConnect(layoutParams.ip.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Copies the persisted fields into a fresh object, adds the application version and the gain
    ''' toolbar's position and panel, and writes it with the JSON data-contract serializer. A
    ''' toolbar in the bottom panel or in no known panel is stored as top.
    ''' </summary>
    Private Function fsGetLayoutParametersSerializationString() As String
		Dim serString As String = String.Empty
        Dim ms As New MemoryStream
		Dim s As New Json.DataContractJsonSerializer(GetType(clsLayoutParameters))
        Dim lp As New clsLayoutParameters
        lp.ip = layoutParams.ip
        lp.enableSourceGainControls = layoutParams.enableSourceGainControls
        lp.enableZoneGainControls = layoutParams.enableZoneGainControls
        lp.fullScreen = layoutParams.fullScreen
        lp.selectionColor = layoutParams.selectionColor
        lp.appVersion = Application.ProductVersion
        lp.tsZnMainVolTop = tsZonesVolumeMain.Top
        lp.tsZnMainVolLeft = tsZonesVolumeMain.Left
		If tsZonesVolumeMain.Parent.Equals(ToolStripContainer1.TopToolStripPanel) Then
			lp.tsZnMainVolPanel = clsLayoutParameters.tsZnMainVolPanelValues.top
		Else If tsZonesVolumeMain.Parent.Equals(ToolStripContainer1.LeftToolStripPanel) Then
			lp.tsZnMainVolPanel = clsLayoutParameters.tsZnMainVolPanelValues.left
		Else If tsZonesVolumeMain.Parent.Equals(ToolStripContainer1.RightToolStripPanel) Then
			lp.tsZnMainVolPanel = clsLayoutParameters.tsZnMainVolPanelValues.right
		Else
			lp.tsZnMainVolPanel = clsLayoutParameters.tsZnMainVolPanelValues.top
		End If
		s.WriteObject(ms, lp)
		' The stream is rewound so the reader returns the whole JSON text just written.
		ms.Position = 0
        Dim sr As New StreamReader(ms)
        serString = sr.ReadToEnd
        ms.Close()
        ms = Nothing
		sr.Close
        Return serString
    End Function

	''' <summary>
	''' Writes the string into a memory stream as UTF-8 and reads it back as layout parameters. Any
	''' failure, such as an empty or malformed string, returns a default object, so the caller
	''' always gets parameters.
	''' </summary>
	Private Function foGetLayoutParametersSerializationObject(paramString As String) As clsLayoutParameters
		Dim ms As MemoryStream = Nothing
		Dim bytes() As Byte
		Dim sw As StreamWriter = Nothing
		Try
			Dim s As New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(clsLayoutParameters))
			ms = New MemoryStream
			bytes = New UTF8Encoding().GetBytes(paramString)
			ms.Write(bytes, 0, bytes.Length)
			sw = New StreamWriter(ms)
			ms.Position = 0
			Return DirectCast(s.ReadObject(ms), clsLayoutParameters)
		Catch ex As Exception
			Return New clsLayoutParameters
		Finally
			If Not ms Is Nothing Then
				ms.Close()
				ms = Nothing
			End If
			bytes = Nothing
			If Not sw Is Nothing Then
				sw.Close
				sw = Nothing
			End If
		End Try
	End Function

	''' <summary>
	''' Adding the toolbar to a panel moves it there. Top and Left are restored after that, because
	''' the ParentChanged handler resets the location to 0,0.
	''' </summary>
	Private Sub pUpdateMainZnVolToolbarPosition()
		Select Case layoutParams.tsZnMainVolPanel
			Case clsLayoutParameters.tsZnMainVolPanelValues.top
				ToolStripContainer1.TopToolStripPanel.Controls.Add(tsZonesVolumeMain)
			Case clsLayoutParameters.tsZnMainVolPanelValues.left
				ToolStripContainer1.LeftToolStripPanel.Controls.Add(tsZonesVolumeMain)
			Case clsLayoutParameters.tsZnMainVolPanelValues.right
				ToolStripContainer1.RightToolStripPanel.Controls.Add(tsZonesVolumeMain)
			Case Else
				ToolStripContainer1.TopToolStripPanel.Controls.Add(tsZonesVolumeMain)
		End Select
		tsZonesVolumeMain.Top = layoutParams.tsZnMainVolTop
		tsZonesVolumeMain.Left = layoutParams.tsZnMainVolLeft
	End Sub

	''' <summary>
	''' Vertical panels get images above the text at 30 px with 2 px top padding and a label
	''' indented by four spaces. Horizontal panels get images before the text at 20 px with the
	''' label trimmed. The grip margin is adjusted to match.
	''' </summary>
	Private Sub tsZonesVolumeMain_ParentChanged(sender As Object, e As EventArgs) Handles tsZonesVolumeMain.ParentChanged
		If Not tsZonesVolumeMain.Parent Is Nothing Then
			Dim trp As TextImageRelation = TextImageRelation.ImageBeforeText
			Dim ipadding As Integer = 0
			Dim iImage As Integer = 20
			tsZonesVolumeMain.Location = New Point(0,0)
			If DirectCast(tsZonesVolumeMain.Parent, ToolStripPanel).Orientation = Orientation.Vertical Then
				trp = TextImageRelation.ImageAboveText
				ipadding = 2
				iImage = 30
				tsLblZonesVolume.Text = "    " & Trim(tsLblZonesVolume.Text)
				tsZonesVolumeMain.GripMargin = New Padding(0, 3, 0, 3)
			Else
				tsLblZonesVolume.Text = Trim(tsLblZonesVolume.Text)
				tsZonesVolumeMain.GripMargin = New Padding(3, 0, 3, 0)
			End If
            tsZonesVolumeMain.ImageScalingSize = new Size(iImage, iImage)
			btnZoneMainMuteOn.Padding = new Padding(0, ipadding, 0, 0)
			btnZoneMainMuteOff.Padding = new Padding(0, ipadding, 0, 0)
            btnZoneMainZnVolDown.Padding = New Padding(0, ipadding, 0, 0)
            btnZoneMainZnVolUp.Padding = New Padding(0, ipadding, 0, 0)
            tsLblZonesVolume.TextImageRelation = trp
			btnZoneMainMuteOn.TextImageRelation = trp
			btnZoneMainMuteOff.TextImageRelation = trp
            btnZoneMainZnVolDown.TextImageRelation = trp
            btnZoneMainZnVolUp.TextImageRelation = trp
        End If
    End Sub

    ''' <summary>
    ''' The buttons are enabled only when linked, not in emergency and with at least one zone
    ''' selected. Disabling them also stops any ramp, so a held button cannot keep stepping.
    ''' </summary>
    Private Sub pUpdateMainZoneVolumeControls()
        Dim enableControls As Boolean = True
        enableControls = (_connected And (Not nbSystem.EMG)) AndAlso (selectedZones.Length > 0)
        If Not enableControls Then pStopRunningGainTimers()
        btnZoneMainMuteOn.Enabled = enableControls
        btnZoneMainMuteOff.Enabled = enableControls
        btnZoneMainZnVolUp.Enabled = enableControls
        btnZoneMainZnVolDown.Enabled = enableControls
    End Sub

    ''' <summary>
    ''' The sender decides between mute and unmute. The panes are updated locally only when the
    ''' bridge returns OK; otherwise they keep their state until the next reload.
    ''' </summary>
    Private Sub btnZoneMainMuteOnOff_Click(sender As Object, e As EventArgs) Handles btnZoneMainMuteOff.Click, btnZoneMainMuteOn.Click
        Try
            If Not nbSystem Is Nothing Then
                Dim mute As Boolean = False
                If sender.Equals(btnZoneMainMuteOn) Then
                    mute = True
                ElseIf sender.Equals(btnZoneMainMuteOff) Then
                    mute = False
                Else
                    Exit Sub
                End If
                If nbSystem.fSetZonesMute(selectedZones, mute) = VASbridge.ERR_CODES.OK Then
                    If Not frmZoneMaps Is Nothing Then frmZoneMaps.pMuteZones (selectedZones, mute)
                    If Not frmZones Is Nothing Then frmZones.pMuteZones (selectedZones, mute)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnZoneMainZnVolUpDown_MouseDown(sender As Object, e As MouseEventArgs) Handles btnZoneMainZnVolDown.MouseDown, btnZoneMainZnVolUp.MouseDown
        If Not selectedZones Is Nothing AndAlso selectedZones.Length > 0 Then
            ' The gain arrays are rebuilt from zns when no safe-update countdown is running, or when
            ' they were built for another selection. During a ramp, and for about two seconds after
            ' the last step, later presses on the same zones keep stepping the local values instead
            ' of reloading ones the device may not have reported back yet.
            If Not tmrSafeZonesUpdate.Enabled OrElse Not selectedZones.OrderBy(Function(z) z).SequenceEqual(selectedZonesGainIds) Then
                ' The sort works in place on whatever array was last assigned to selectedZones,
                ' including one handed in by a selection event. The three gain arrays are filled
                ' in this sorted order, so index i means the same zone in all four arrays.
                Array.Sort(selectedZones)
				ReDim selectedZonesGain(selectedZones.Length-1)
				ReDim selectedZonesGainMax(selectedZones.Length-1)
                ReDim selectedZonesGainMin(selectedZones.Length-1)
				_mtxZonesUpdate.WaitOne()
                For i As Integer = 0 To selectedZones.Length - 1
                    If selectedZones(i) <= zns.Length Then
                        selectedZonesGain(i) = zns(selectedZones(i) - 1).Gain
                        selectedZonesGainMax(i) = zns(selectedZones(i) - 1).GainMax
                        selectedZonesGainMin(i) = zns(selectedZones(i) - 1).GainMin
                    End If
                Next
				_mtxZonesUpdate.ReleaseMutex()
                selectedZonesGainIds = CType(selectedZones.Clone, UShort())
            End If
            ' The timer waits 500 ms before the first repeat, and the Click raised on release adds
            ' one more step. A quick press therefore changes the gain once, while holding for
            ' about a second gives roughly seven steps.
            If sender.Equals(btnZoneMainZnVolUp) Then
                tmrZnVolChangeUp.Interval = cTMR_ZN_VOL_CHANGE_INIT
                tmrZnVolChangeUp.Start()
            Else
                tmrZnVolChangeDown.Interval = cTMR_ZN_VOL_CHANGE_INIT
                tmrZnVolChangeDown.Start()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Releasing the button stops only that button's ramp timer. The other direction's timer is
    ''' left alone.
    ''' </summary>
    Private Sub btnZoneMainZnVolUpDown_MouseUp(sender As Object, e As MouseEventArgs) Handles btnZoneMainZnVolDown.MouseUp, btnZoneMainZnVolUp.MouseUp
        If sender.Equals(btnZoneMainZnVolUp) Then
            tmrZnVolChangeUp.Stop()
        Else
            tmrZnVolChangeDown.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Leaving the button while holding it stops the ramp, so a drag away from the toolbar ends the
    ''' change.
    ''' </summary>
    Private Sub btnZoneMainZnVolUpDown_MouseLeave(sender As Object, e As EventArgs) Handles btnZoneMainZnVolDown.MouseLeave, btnZoneMainZnVolUp.MouseLeave
        If sender.Equals(btnZoneMainZnVolUp) Then
            tmrZnVolChangeUp.Stop()
        Else
            tmrZnVolChangeDown.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Each tick stops its timer, performs one step through the click handler, switches to the 100
    ''' ms run interval and restarts. The static flag skips a step if a tick re-enters while one is
    ''' still running.
    ''' </summary>
    Private Sub tmrZnVolChangeUpDown_Tick(sender As Object, e As EventArgs) Handles tmrZnVolChangeUp.Tick, tmrZnVolChangeDown.Tick
        Static modifying As Boolean = False
        sender.Stop()
        If Not modifying Then
            modifying = True
            If sender.Equals(tmrZnVolChangeUp) Then
                btnZoneMainVolUpDown_Click(btnZoneMainZnVolUp, Nothing)
            Else
                btnZoneMainVolUpDown_Click(btnZoneMainZnVolDown, Nothing)
            End If
            sender.Interval = cTMR_ZN_VOL_CHANGE_RUN
        End If
        sender.Start()
        modifying = False
    End Sub

    ''' <summary>
    ''' Each selected zone moves by 1 within its own range. VB's And binds tighter than Or, so the
    ''' test reads (up and below max) or (down and above min). For example, a gain of -3 with a max
    ''' of -2 goes to -2 on up and then stays there. The panes are updated only when the bridge
    ''' accepts the values.
    ''' </summary>
    Private Sub btnZoneMainVolUpDown_Click(sender As Object, e As EventArgs) Handles btnZoneMainZnVolDown.Click, btnZoneMainZnVolUp.Click
        Dim dir As SByte
        Static modifying As Boolean = False
        Try
            If selectedZones.Length > 0 Then
                If sender.Equals(btnZoneMainZnVolUp) Then
                    If modifying And tmrZnVolChangeUp.Enabled Then Exit Sub
                    dir = 1
                ElseIf sender.Equals(btnZoneMainZnVolDown) Then
                    If modifying And tmrZnVolChangeDown.Enabled Then Exit Sub
                    dir = -1
                Else
                    If modifying Then Exit Sub
                End If
                modifying = True
                For i As Integer = 0 To selectedZonesGain.Length - 1
                    If dir > 0 And selectedZonesGain(i) < selectedZonesGainMax(i) Or dir < 0 And selectedZonesGain(i) > selectedZonesGainMin(i) Then
                        selectedZonesGain(i) += dir
                    End If
                Next
                If Main.frmMain.nbSystem.fSetZonesVolume(selectedZones, selectedZonesGain, False) = VASbridge.ERR_CODES.OK Then
                    If Not frmZones Is Nothing Then frmZones.pGainZones(selectedZones, selectedZonesGain)
                    If Not frmZoneMaps Is Nothing Then frmZoneMaps.pGainZones(selectedZones, selectedZonesGain)
                End If
                ' Each step sets the interval again and starts the timer, so the full reload is
                ' requested only after the stepping pauses. With 64 zones, that is 2128 ms after
                ' the last step.
                tmrSafeZonesUpdate.Interval = cTMR_SAFE_ZN_UPDATE_INTERVAL + (nbSystem.ZoneCount * 2)
                tmrSafeZonesUpdate.Start()    'Start temporary timer to avoid UpdateZones behaviour due to undesired and unwished Mutex "handshaking" situations
            End If
        Catch ex As Exception
        Finally
            modifying = False
        End Try
    End Sub

    Public Sub pStopRunningGainTimers()
		tmrZnVolChangeDown.Stop()
		tmrZnVolChangeUp.Stop()
	End Sub

	''' <summary>
	''' Runs on a thread-pool thread and only raises the flag. The next poll reloads zns from the
	''' device, and the following press rebuilds the gain arrays, because this timer is no longer
	''' enabled.
	''' </summary>
	Private Sub tmrSafeZonesUpdate_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles tmrSafeZonesUpdate.Elapsed
		tmrSafeZonesUpdate.Stop()
		_mtxNeedUpdate.WaitOne()
		_needUpdate = True
		_mtxNeedUpdate.ReleaseMutex()
	End Sub

	''' <summary>
	''' Logs the cancellation while a connection is wanted and drops it. pConnect is needed to try
	''' again.
	''' </summary>
	Private Sub btnWaitingCancel_Click(sender As Object, e As EventArgs) Handles btnWaitingCancel.Click
		If (_connectionActive) Then frmMonitor.pAddLogLine(My.Resources.MonitorConnectionCancelled & " (" & layoutParams.ip.ToString & ")", True)
		pDisconnect()

    End Sub
End Class
