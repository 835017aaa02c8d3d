Imports Res = NEOcontrol.My.Resources.Resources
Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' The main window's jobs, each from a fresh start of the window against a fresh device stand-in.
''' </summary>
Public Class MainWindowTests
    Inherits MainWindowTest

    ''' <summary>
    ''' The title carries the installation name only once connected, and source rows appear only
    ''' after the first sync, so both together mark a usable link.
    ''' </summary>
    Private Sub WaitConnected()
        WaitFor(Function() frm.Text = "NEOcontrol - Not licensed - Main building" AndAlso frm.frmSources.dgvSources.RowCount > 0, "the link")
    End Sub

    ''' <summary>
    ''' First throws when the id is absent, so a zone missing from nbSystem fails the test at the
    ''' lookup itself.
    ''' </summary>
    Private Function Zone(id As Integer) As MELDAREL.Device.VASbridge.VASbridge.Zone
        Return frm.nbSystem.ZonesInfo.First(Function(z) z.Id = id)
    End Function

    Private Function Source(id As Integer) As MELDAREL.Device.VASbridge.VASbridge.AudioSource
        Return frm.nbSystem.SourcesInfo.First(Function(s) s.Id = id)
    End Function

    <Fact>
    Public Sub Start_OpensTheStartupLayoutUnlicensedWithTheMenuHidden()
        ' With no saved layout (StartMainForm deletes it), the window opens with the startup
        ' layout, all panes present, and the menu hidden until config mode.
        Assert.StartsWith("NEOcontrol - Not licensed", frm.Text)
        Assert.False(frm.mnuPrincipal.Visible)
        Assert.NotNull(frm.frmMonitor)
        Assert.NotNull(frm.frmSources)
        Assert.NotNull(frm.frmZones)
        Assert.NotNull(frm.frmEvents)
        Assert.NotNull(frm.frmZoneMaps)
        Assert.Equal(DockState.DockLeft, frm.frmSources.DockState)
        Assert.Equal(DockState.Document, frm.frmZoneMaps.DockState)
    End Sub

    <Fact>
    Public Sub ShiftAltC_TogglesConfigModeAndTheMenu()
        ' The chord is raised through the form's protected OnKeyDown; the same chord a second time
        ' switches config mode back off.
        Raise(frm, "OnKeyDown", New KeyEventArgs(Keys.C Or Keys.Shift Or Keys.Alt))
        Assert.True(frm.mnuPrincipal.Visible)
        ' In config mode the panes show their close buttons, so CloseButtonVisible shows the mode
        ' is on.
        Assert.True(frm.frmSources.CloseButtonVisible)
        Raise(frm, "OnKeyDown", New KeyEventArgs(Keys.C Or Keys.Shift Or Keys.Alt))
        Assert.False(frm.mnuPrincipal.Visible)
    End Sub

    <Fact>
    Public Sub Connect_ToTheLayoutsAddress_LogsLightsLinkAndNamesThePlace()
        ' Right after start the waiting panel is shown with the notice followed by the layout's
        ' address in brackets.
        Assert.True(frm.pnlWaitingMessage.Visible)
        Assert.Equal(Res.NoticeWaitingForConnectionWithSystem & " (127.0.0.1)", frm.lblWaitingMessage.Text)
        WaitConnected()
        WaitFor(Function() Not frm.pnlWaitingMessage.Visible, "the end of the synchronisation")
        ' The LED pictures are compared by the colour of their centre pixel; LINK is expected in
        ' green (0, 192, 0).
        WaitFor(Function() CentrePixel(frm.frmMonitor.pbxLINK.Image) = Color.FromArgb(0, 192, 0), "the LINK LED")
        Dim log As String = frm.frmMonitor.tbxLogging.Text
        Assert.Contains("Waiting for connection to 127.0.0.1 ...", log)
        Assert.Contains("Connected to system Main building [127.0.0.1]", log)
    End Sub

    <Fact>
    Public Sub Alarms_FromTheDevice_LightTheLedsAndSwapTheIcon()
        WaitConnected()
        ' The colours the alarm LEDs are expected to take: red for EMG, yellow for FLT and DIS.
        Dim red As Color = Color.FromArgb(224, 0, 0), yellow As Color = Color.FromArgb(240, 200, 0)
        device.Send("flt on")
        WaitFor(Function() CentrePixel(frm.frmMonitor.pbxFLT.Image) = yellow, "the FLT LED")
        Dim fltIcon As Icon = frm.Icon
        ' NotSame compares references: during a fault the window shows another Icon object than
        ' the application icon, and EMG swaps in yet another one than FLT.
        Assert.NotSame(OEM.cIMG_APP_ICON, fltIcon)
        device.Send("emg on")
        WaitFor(Function() CentrePixel(frm.frmMonitor.pbxEMG.Image) = red, "the EMG LED")
        Assert.NotSame(OEM.cIMG_APP_ICON, frm.Icon)
        Assert.NotSame(fltIcon, frm.Icon)
        device.Send("dis on")
        WaitFor(Function() CentrePixel(frm.frmMonitor.pbxDIS.Image) = yellow, "the DIS LED")
        device.Send("emg off")
        device.Send("flt off")
        device.Send("dis off")
        ' Only once all three alarms are off is the window's icon expected to be the very same
        ' application icon object again.
        WaitFor(Function() frm.Icon Is OEM.cIMG_APP_ICON AndAlso CentrePixel(frm.frmMonitor.pbxEMG.Image) <> red, "the alarms to clear")
    End Sub

    <Fact>
    Public Sub SourcesPane_RoutesUnroutesFindsRoutedZonesMutesAndStepsGain()
        WaitConnected()
        Dim src As DataGridView = frm.frmSources.dgvSources
        ' Zone 3 is selected by setting the window's field directly; row 0 of the grid is source
        ' 1.
        frm.selectedZones = New UShort() {3}
        src.Rows(0).Selected = True
        frm.frmSources.tsbRouteSource.PerformClick()
        ' The private zns array is read by reflection to see the zone's routing as the window
        ' holds it.
        WaitFor(Function() DirectCast(Member(frm, "zns"), MELDAREL.Device.VASbridge.VASbridge.Zone()).First(Function(z) z.Id = 3).Source = 1, "zone 3 routed to source 1")
        frm.frmSources.tsbRoutedZones.PerformClick()
        ' Routed zones selects every zone on the selected source in ascending order; the expected
        ' {1, 3} means zone 1 was already routed to source 1.
        Assert.Equal(New UShort() {1, 3}, frm.selectedZones)
        ' Route none acts on the zones now selected, 1 and 3, so both end with source 0.
        frm.frmSources.tsbRouteNone.PerformClick()
        WaitFor(Function() Zone(1).Source = 0 AndAlso Zone(3).Source = 0, "zones 1 and 3 unrouted")
        ' Selection moves to row 1 alone, source 2, for the mute and gain buttons.
        src.ClearSelection()
        src.Rows(1).Selected = True
        frm.frmSources.tsbSourceMuteOn.PerformClick()
        WaitFor(Function() Source(2).Mute, "source 2 muted")
        frm.frmSources.tsbSourceMuteOff.PerformClick()
        WaitFor(Function() Not Source(2).Mute, "source 2 unmuted")
        frm.frmSources.tsbSourceVolumeUp.PerformClick()
        ' One step up brings source 2's gain to -5 on the device.
        WaitFor(Function() Source(2).Gain = -5, "source 2 one step up")

        ' A selected source already at the limit (+10) is left out of the step; only the others are sent.
        frm.nbSystem.SourceVolume(1, True) = 10
        WaitFor(Function() CInt(src.Rows(0).Cells(frm.frmSources.GainSrc.Index).Value) = 10, "source 1 at +10 in the list", 30000)
        Dim sent As UShort() = Nothing
        ' The ids handed to the volume event are captured directly, so the assertion needs no
        ' round trip to the device.
        AddHandler frm.frmSources.evSourcesVolume, Sub(ids, vols) sent = ids
        src.ClearSelection()
        src.Rows(1).Selected = True
        ' Setting Selected per row keeps row 1 selected while row 0 is added, giving both sources
        ' in the selection.
        src.Rows(0).Selected = True
        frm.frmSources.tsbSourceVolumeUp.PerformClick()
        Assert.Equal({2US}, sent)
    End Sub

    ''' <summary>
    ''' Raises the full press sequence, down, up, then click, so any handler of the button on these
    ''' events runs as it would with a real mouse.
    ''' </summary>
    Private Sub StepZones(button As ToolStripButton)
        Raise(button, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Raise(button, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        button.PerformClick()
    End Sub

    <Fact>
    Public Sub ZoneVolumeToolbar_StepsMutesAndUnmutesTheSelectedZonesWithinTheirLimits()
        WaitConnected()
        ' Zone 1 is at its maximum (-10: outputs with local gains 6 and 10), zone 3 below its own (0).
        WaitFor(Function() Zone(1).GainMax = -10 AndAlso Zone(3).GainMax = 0, "the zone limits")
        frm.selectedZones = New UShort() {3, 1}
        ' The volume buttons are waited for because they need the new selection to be taken in
        ' first.
        WaitFor(Function() frm.btnZoneMainZnVolUp.Enabled, "the toolbar")
        StepZones(frm.btnZoneMainZnVolUp)
        WaitFor(Function() Zone(3).Gain = -19, "zone 3 one step up")
        ' Zone 1, already at its maximum of -10, stays there while zone 3 moves from -20 to -19.
        Assert.Equal(-10, CInt(Zone(1).Gain))
        StepZones(frm.btnZoneMainZnVolDown)
        ' One step down lowers both zones by one: zone 1 from -10 to -11, zone 3 from -19 to -20.
        WaitFor(Function() Zone(1).Gain = -11 AndAlso Zone(3).Gain = -20, "both zones one step down")
        ' Another zone selected right after a step is stepped from its own gain.
        frm.selectedZones = New UShort() {2}
        StepZones(frm.btnZoneMainZnVolUp)
        ' Zone 2 is expected to step from its own gain to -14, not from a gain left over from the
        ' previous selection.
        WaitFor(Function() Zone(2).Gain = -14, "zone 2 one step up")
        frm.selectedZones = New UShort() {3, 1}
        ' Mute on and off act on both selected zones together.
        frm.btnZoneMainMuteOn.PerformClick()
        WaitFor(Function() Zone(1).Mute AndAlso Zone(3).Mute, "zones muted")
        frm.btnZoneMainMuteOff.PerformClick()
        WaitFor(Function() Not Zone(1).Mute AndAlso Not Zone(3).Mute, "zones unmuted")
    End Sub

    <Fact>
    Public Sub Layout_IsSavedOnExitAndRestoredOnStart_DefaultAndClearRebuildIt()
        WaitConnected()
        ' Layout > Load, cancelled, leaves the window as it was, with its one monitor.
        WithModals(Sub() frm.LoadToolStripMenuItem.PerformClick(), Sub(dialog) dialog.DialogResult = DialogResult.Cancel)
        ' Counts the monitor forms in the bottom panel: exactly one must be there after the
        ' cancelled load.
        Assert.Equal(1, frm.pnlBottom.Controls.OfType(Of frmSystemMonitor).Count)
        frm.frmSources.Close()
        Assert.Null(frm.frmSources)
        ' Exit is expected to write the current layout, without the closed sources pane, to the
        ' default layout file.
        frm.ExitToolStripMenuItem.PerformClick()
        Assert.True(File.Exists(Main.cDEFAULT_LAYOUT_FILE_FULLPATH))
        ' keepSavedLayout stops StartMainForm from deleting that file; the second window is closed
        ' and disposed in Finally so that it does not outlive the test.
        Dim again As MainForm = StartMainForm(keepSavedLayout:=True)
        Try
            ' The pane closed before exit stays closed after the restore, while the others come
            ' back.
            Assert.Null(again.frmSources)
            Assert.NotNull(again.frmZones)
            WaitFor(Function() again.Text.EndsWith("Main building"), "the restored address")
            ' Layout > Default rebuilds the sources pane docked left and connects again, which the
            ' wait on rows and on the log line shows.
            again.DefaultLayoutToolStripMenuItem.PerformClick()
            Assert.NotNull(again.frmSources)
            Assert.Equal(DockState.DockLeft, again.frmSources.DockState)
            WaitFor(Function() again.frmSources.dgvSources.RowCount > 0 AndAlso again.frmMonitor.tbxLogging.Text.Contains("Connected to system Main building [127.0.0.1]"), "the link after Layout > Default")
            ' Layout > Clear removes the sources and zones panes but keeps a discover pane and the
            ' monitor.
            again.ClearLayoutToolStripMenuItem.PerformClick()
            Assert.Null(again.frmSources)
            Assert.Null(again.frmZones)
            Assert.NotNull(again.frmDiscover)
            Assert.NotNull(again.frmMonitor)
        Finally
            again.Close()
            again.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ZoneMaps_RestoredFromTheLayout_LeaveOnlyTheMapBehindWhenAWidgetMoves()
        ' Adds a map through its add button and confirms the properties dialog with OK, keeping
        ' its proposed name.
        WithModals(Sub() frm.frmZoneMaps.tsZonesConfig.Items("btnAddZoneMap").PerformClick(), Sub(f) DirectCast(f, frmMapProperties).btnOk.PerformClick())
        Dim saved As frmZoneMap = frm.frmZoneMaps.NEOsystemParams.zoneMaps.Values.First
        ' Zone 2 is moved so that the restored window can be checked for the same position.
        saved.pAddZones({1, 2})
        saved.Zones("0002").Location = New Point(120, 60)
        frm.ExitToolStripMenuItem.PerformClick()
        Dim again As MainForm = StartMainForm(keepSavedLayout:=True)
        Try
            Dim map As frmZoneMap = again.frmZoneMaps.NEOsystemParams.zoneMaps.Values.First
            Assert.Equal(New Point(120, 60), map.Zones("0002").Location)
            ' Pump lets the restored map paint before the move and repaint after it.
            Pump(500)
            map.Zones("0002").Location = New Point(250, 200)
            Pump(500)
            ' (170, 93) lies 50, 33 inside zone 2's old place at (120, 60); after the move the
            ' screen there must show the map's background pixel, so no trace of the widget is
            ' left.
            Dim old As New Point(170, 93)
            Assert.Equal(DirectCast(map.pnlMap.BackgroundImage, Bitmap).GetPixel(old.X, old.Y), ScreenPixel(map.pnlMap, old))
        Finally
            again.Close()
            again.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub FullScreen_SwitchesToWindowModeAndBack()
        ' Each click toggles: full screen drops the border, sets layoutParams.fullScreen and
        ' changes the menu text to offer the other mode.
        frm.FullScreenToolStripMenuItem.PerformClick()
        Assert.Equal(FormBorderStyle.None, frm.FormBorderStyle)
        Assert.Equal(Res.WindowMode, frm.FullScreenToolStripMenuItem.Text)
        Assert.True(frm.layoutParams.fullScreen)
        frm.FullScreenToolStripMenuItem.PerformClick()
        Assert.Equal(FormBorderStyle.Sizable, frm.FormBorderStyle)
        Assert.Equal(Res.FullScreenMode, frm.FullScreenToolStripMenuItem.Text)
    End Sub

    <Fact>
    Public Sub Preferences_ApplyTheTogglesAndKeepTheLanguageForTheNextStart()
        ' The path of the .config file of the running test process, which the program writes its
        ' settings to.
        Dim config As String = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Configuration.ConfigurationUserLevel.None).FilePath
        ' The program writes the choice to the running exe's .config: under the test runner that is the
        ' tests' own, which gets the program's settings for the while.
        Dim original As String = File.ReadAllText(config)
        ' The program's own config is copied over it; the original text is written back in Finally
        ' whatever the outcome.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NEOcontrol.exe.config"), config, True)
        Dim written As String
        Dim language As String = Nothing
        Dim texts As List(Of String)
        Try
            texts = WithModals(Sub() frm.PreferencesToolStripMenuItem.PerformClick(),
                               Sub(prefs)
                                   Dim p As frmPreferences = DirectCast(prefs, frmPreferences)
                                   language = CStr(p.cbxLanguage.SelectedItem)
                                   ' Index 2 is French in the option order Prepare sets, so fr-FR
                                   ' is expected in the written config.
                                   p.cbxLanguage.SelectedIndex = 2
                                   p.chkEnbleZoneVolumeControls.Checked = False
                                   p.btnOk.PerformClick()
                               End Sub,
                               Sub(box) box.Close())
            written = File.ReadAllText(config)
        Finally
            File.WriteAllText(config, original)
        End Try
        Assert.Equal("English", language)
        ' texts(0) is the preferences window's title and texts(1) the message of the warning box
        ' that follows it.
        Assert.Contains(Res.WarningChangeLanguageReset, texts(1))
        Assert.False(frm.tsZonesVolumeMain.Visible)
        Assert.False(frm.layoutParams.enableZoneGainControls)
        Assert.Contains("<value>fr-FR</value>", written)
        ' The language in use stays en-US for this run; only the config carries fr-FR for the next
        ' start.
        Assert.Equal("en-US", Main.sLanguageSelected)
    End Sub

    <Fact>
    Public Sub About_ShowsTheLicenceStatus()
        Dim status As String = Nothing
        WithModals(Sub() frm.AboutToolStripMenuItem.PerformClick(),
                   Sub(about)
                       status = DirectCast(about, frmAboutWindow).tbxLicenseStatus.Text
                       about.Close()
                   End Sub)
        Assert.Equal(Res.NotLicensed, status)
    End Sub

    <Fact>
    Public Sub SupportAndUpdate_WithAnInvalidUrl_ShowTheirErrorMessage()
        ' The OEM URLs are shared static values, so they are saved and put back in Finally for the
        ' other tests.
        Dim support As String = OEM.cSUPPORT_URL, update As String = OEM.cUPDATE_URL
        Try
            OEM.cSUPPORT_URL = "no address"
            OEM.cUPDATE_URL = "neither"
            ' Index 0 of WithModals' result is the message of the only box that opens.
            Assert.Equal("The address no address is not valid.", WithModals(Sub() frm.SupportToolStripMenuItem.PerformClick(), Sub(box) box.Close())(0))
            Assert.Equal("The address neither is not valid.", WithModals(Sub() frm.UpdateToolStripMenuItem.PerformClick(), Sub(box) box.Close())(0))
        Finally
            OEM.cSUPPORT_URL = support
            OEM.cUPDATE_URL = update
        End Try
    End Sub

    <Fact>
    Public Sub Theme_SwitchesBlueDarkLightAndRebuildsThePanes()
        WaitConnected()
        ' Each theme item's text without its & accelerator names the dock theme class, e.g. "Dark"
        ' gives VS2015DarkTheme.
        For Each item In New ToolStripMenuItem() {frm.BlueToolStripMenuItem, frm.DarkToolStripMenuItem, frm.LightToolStripMenuItem}
            item.PerformClick()
            Assert.Equal("VS2015" & item.Text.Replace("&", "") & "Theme", DirectCast(Member(frm, "dockPanel"), DockPanel).Theme.GetType.Name)
            Assert.NotNull(frm.frmSources)
            ' After each switch the panes are rebuilt, the sources pane again docked left.
            Assert.Equal(DockState.DockLeft, frm.frmSources.DockState)
        Next
        ' The rebuilt panes must still end with a working link.
        WaitConnected()
    End Sub

    <Fact>
    Public Sub CancelOfAPendingConnection_StopsTryingAndLogsIt()
        WaitConnected()
        ' Stopping the device process drops the link; the window goes back to waiting, which gets
        ' up to 30 s to show with its cancel button.
        device.Dispose()
        WaitFor(Function() frm.btnWaitingCancel.Visible AndAlso frm.pnlWaitingMessage.Visible, "the waiting message", 30000)
        frm.btnWaitingCancel.PerformClick()
        Assert.False(frm.pnlWaitingMessage.Visible)
        ' After Cancel the panel is gone, _connectionActive is False and the monitor logs the
        ' cancellation with the address.
        Assert.False(frm._connectionActive)
        Assert.Contains(Res.MonitorConnectionCancelled & " (127.0.0.1)", frm.frmMonitor.tbxLogging.Text)
    End Sub

    <Fact>
    Public Sub Exit_ClosesTheWindowAndSavesTheLayout()
        frm.ExitToolStripMenuItem.PerformClick()
        ' Either outcome of Exit passes: the window disposed or only hidden.
        Assert.True(frm.IsDisposed OrElse Not frm.Visible)
        Assert.True(File.Exists(Main.cDEFAULT_LAYOUT_FILE_FULLPATH))
    End Sub

End Class
