Imports System.Reflection
Imports MELDAREL.Device.VASbridge
Imports NEOcontrol
Imports R = NEOcontrol.My.Resources.Resources

''' <summary>
''' The zone-maps document: frmSystemZoneMaps with one frmZoneMap per tab, driven through its own
''' buttons, menus and mouse handlers. Modal dialogs and message boxes are answered from a timer.
''' </summary>
Public Class ZoneMapsTests
    Implements IDisposable

    ''' <summary>
    ''' The document under test, shown in config mode by the constructor and closed again in
    ''' Dispose.
    ''' </summary>
    Private ReadOnly maps As frmSystemZoneMaps
    ''' <summary>
    ''' The last selection passed out by evZoneSelectionChanged, i.e. what the owner of the document
    ''' is told.
    ''' </summary>
    Private mirrored As UShort()
    ''' <summary>
    ''' Message box texts collected by WithDialogs, in the order the boxes opened.
    ''' </summary>
    Private ReadOnly shown As New List(Of String)

    Private ReadOnly uiErrors As New List(Of Exception)
    ''' <summary>
    ''' The handler is kept in a field so that Dispose can remove the very same delegate it added.
    ''' </summary>
    Private ReadOnly onUiError As Threading.ThreadExceptionEventHandler = Sub(o, e) uiErrors.Add(e.Exception)

    Public Sub New()
        ' An exception inside the message loop fails the test instead of opening Mono's error window.
        AddHandler Application.ThreadException, onUiError
        maps = New frmSystemZoneMaps()
        AddHandler maps.evZoneSelectionChanged, Sub(ids) mirrored = ids
        maps.Show()
        ' Config mode is switched on at the start; tests that need the other mode switch it off
        ' themselves.
        maps.pSetConfigMode(True)
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Releases any modifier a test left held, since the keyboard state table is static and
        ' would carry over into the next test.
        HoldKeys(Keys.None)
        If Not maps.IsDisposed Then maps.pCloseZoneMaps()
        maps.Dispose()
        RemoveHandler Application.ThreadException, onUiError
        ' Any exception caught from the message loop during the test fails it here, after the
        ' window is gone.
        Assert.Empty(uiErrors)
    End Sub

#Region "Helpers"

    ''' <summary>Runs the code while a timer applies each step, in turn, to the modal window on top
    ''' (a dialog or a message box), once the step before has returned. Message box texts are kept
    ''' in shown.</summary>
    Private Sub WithDialogs(run As Action, ParamArray steps As Action(Of Form)())
        ' The steps are used in order, one for each new modal window that reaches the top.
        Dim pending As New Queue(Of Action(Of Form))(steps)
        ' Windows whose step has been handed out but not yet finished; the tick skips them so a
        ' step is never applied twice.
        Dim running As New List(Of Form)
        ' lastTop and since let a window that stays open after its step be told apart from a new
        ' one, and time how long it has waited.
        Dim lastTop As Form = Nothing
        Dim since = Date.Now
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               ' LastOrDefault takes the most recently opened visible modal form,
                               ' the one on top.
                               Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                               If top Is Nothing OrElse running.Contains(top) Then Return
                               ' The same window still on top after its step, or any window once
                               ' the steps are used up, gets no new step.
                               If top Is lastTop OrElse pending.Count = 0 Then
                                   ' A window that no step answers is closed, so that the test ends.
                                   If Date.Now > since.AddSeconds(5) Then top.DialogResult = DialogResult.Cancel
                                   Return
                               End If
                               lastTop = top
                               ' since restarts at each answered window, so the 5 s grace before a
                               ' forced Cancel counts from the last answer.
                               since = Date.Now
                               ' msgbox_text is a private field read by reflection; forms without
                               ' it are dialogs, and they add nothing to shown.
                               Dim text = top.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                               If text IsNot Nothing Then shown.Add(CStr(text.GetValue(top)))
                               Dim stepNow = pending.Dequeue()
                               running.Add(top)
                               ' BeginInvoke runs the step later on the UI thread, after this Tick
                               ' returns, so the modal loop keeps pumping while the step runs.
                               top.BeginInvoke(New Action(Sub()
                                                              Try
                                                                  stepNow(top)
                                                              Finally
                                                                  running.Remove(top)
                                                              End Try
                                                          End Sub))
                           End Sub
        t.Start()
        Try
            run()
        Finally
            t.Stop()
            t.Dispose()
        End Try
        ' Every step must have been used; a dialog that never opened leaves a step in the queue
        ' and fails here.
        Assert.Empty(pending)
    End Sub

    Private Shared Function Answer(result As DialogResult) As Action(Of Form)
        ' Setting DialogResult on a modal form closes it with that result.
        Return Sub(f) f.DialogResult = result
    End Function

    ''' <summary>Fills the map properties dialog with a name (and optionally a width), then presses OK.</summary>
    Private Shared Function Props(name As String, Optional width As Integer = 0, Optional snap As Boolean = False) As Action(Of Form)
        Return Sub(f)
                   Dim p = DirectCast(f, frmMapProperties)
                   p.tbxName.Text = name
                   ' A width of 0 leaves the dialog's width as it is.
                   If width > 0 Then p.nudMapWidth.Value = width
                   ' Snap is always written, so the default False unchecks the box even if it was
                   ' checked.
                   p.chkGridSnap.Checked = snap
                   p.btnOk.PerformClick()
               End Sub
    End Function

    Private Function Button(name As String) As ToolStripItem
        ' Looks in the config toolbar first and then in the normal one, so either toolbar's
        ' buttons are found by name.
        Return If(maps.tsZonesConfig.Items(name), maps.tsZones.Items(name))
    End Function

    Private Function AddMap(name As String, Optional zones As UShort() = Nothing) As frmZoneMap
        WithDialogs(Sub() Button("btnAddZoneMap").PerformClick(), Props(name))
        ' The new map is looked up in zoneMaps by the name given in the dialog.
        Dim map As frmZoneMap = maps.NEOsystemParams.zoneMaps(name)
        If zones IsNot Nothing Then map.pAddZones(zones)
        Return map
    End Function

    Private Shared Function Zone(id As UShort, Optional emg As Boolean = False, Optional flt As Boolean = False, Optional dis As Boolean = False) As VASbridge.Zone
        ' The live-display test expects these zones to show source 3, gain -12 and mute on; only
        ' the id and the three fault flags vary.
        Return New VASbridge.Zone(id, "Zone " & id, "", 3, 3, -60, 0, -12, True, emg, flt, dis, VASbridge.Zone.eSourceType.BGM)
    End Function

    ''' <summary>
    ''' Sources 1 to 8 named "Source n", so a zone on source 3 resolves to the name "Source 3".
    ''' </summary>
    Private Shared ReadOnly Sources As VASbridge.AudioSource() = Enumerable.Range(1, 8).Select(Function(i) New VASbridge.AudioSource(CByte(i), "Source " & i, "", 0, False)).ToArray()

    ''' <summary>Calls a control's protected mouse handler, as the window system does.</summary>
    Private Shared Sub Mouse(c As Control, handler As String, x As Integer, y As Integer, Optional button As MouseButtons = MouseButtons.Left)
        ' The handler is found on Control and invoked through reflection, which dispatches
        ' virtually, so an override in the widget or panel class runs.
        GetType(Control).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(MouseEventArgs)}, Nothing).Invoke(c, {New MouseEventArgs(button, 1, x, y, 0)})
    End Sub

    ''' <summary>Marks modifier keys as held in Mono's X11 keyboard state, which Control.ModifierKeys
    ''' (and so My.Computer.Keyboard) reads.</summary>
    Private Shared Sub HoldKeys(keys As Keys)
        ' Reaches the X11 driver's static keyboard object through private fields inside
        ' System.Windows.Forms.
        Dim driver = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI").GetField("driver", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
        Dim keyboard = driver.GetType().GetField("Keyboard", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
        Dim table = DirectCast(keyboard.GetType().GetField("key_state_table", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(keyboard), Byte())
        ' Index 16 and 17 are the virtual-key codes of Shift and Control; &H80 marks a key as
        ' held.
        table(16) = If((keys And Keys.Shift) <> 0, CByte(&H80), CByte(0))
        ' Each call writes both entries, so HoldKeys(Keys.None) releases both keys.
        table(17) = If((keys And Keys.Control) <> 0, CByte(&H80), CByte(0))
    End Sub

    ''' <summary>Types one character into a control, as a key press from the window system.</summary>
    Private Shared Sub TypeKey(c As Control, ch As Char)
        ' &H102 is WM_CHAR, carrying the character code in wParam.
        Dim m = Message.Create(c.Handle, &H102, New IntPtr(AscW(ch)), IntPtr.Zero)
        ' Passing the message to WndProc runs the control's own character handling, so a limit on
        ' the text length applies as it would to typing, unlike setting Text.
        c.GetType().GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {m})
    End Sub

    Private Shared Function Selected(map As frmZoneMap) As UShort()
        ' Ids of the map's widgets marked selected, in the order of the map's dictionary.
        Return map.Zones.Values.Where(Function(w) w.Selected).Select(Function(w) w.ZoneId).ToArray()
    End Function

#End Region

    <Fact>
    Public Sub NewMap_RefusesEmptyAndUsedNames_ThenAddsTheTab()
        ' Hall is added first so that a second "Hall" collides with a name in use.
        AddMap("Hall")
        ' Steps alternate between the reopened dialog and the message box: an empty name, OK on
        ' the warning, "Hall", OK on the error, then "Lobby", which is taken.
        WithDialogs(Sub() Button("btnAddZoneMap").PerformClick(),
                    Props(""), Answer(DialogResult.OK),
                    Props("Hall"), Answer(DialogResult.OK),
                    Props("Lobby"))

        ' shown holds exactly the warning for an empty name and then the error for a used name.
        Assert.Equal({R.WarningMapNameCantBeEmptyString, R.ErrorMapNameUsed}, shown)
        ' Tab texts are trimmed before comparison; only Hall and Lobby were added, so neither
        ' refused name made a tab.
        Assert.Equal({"Hall", "Lobby"}, maps.tcZoneMaps.TabPages.Cast(Of TabPage).Select(Function(t) t.Text.Trim()))
        ' The newly added map's tab becomes the selected one.
        Assert.Equal("Lobby", maps.tcZoneMaps.SelectedTab.Text.Trim())
        Assert.True(maps.NEOsystemParams.zoneMaps.ContainsKey("Lobby"))
    End Sub

    <Fact>
    Public Sub NewMap_NameIsCutAt32Characters_AndCancelAddsNothing()
        WithDialogs(Sub() Button("btnAddZoneMap").PerformClick(),
                    Sub(f)
                        Dim p = DirectCast(f, frmMapProperties)
                        ' The text is emptied first and then 40 characters are typed as key
                        ' presses.
                        p.tbxName.Text = ""
                        For i As Integer = 1 To 40
                            TypeKey(p.tbxName, "n"c)
                        Next
                        p.btnOk.PerformClick()
                    End Sub)
        ' Cancelling the dialog of the second add must add no map.
        WithDialogs(Sub() Button("btnAddZoneMap").PerformClick(), Answer(DialogResult.Cancel))

        ' Only the first 32 of the 40 typed characters make it into the map's name.
        Assert.Equal({New String("n"c, 32)}, maps.NEOsystemParams.zoneMaps.Keys)
    End Sub

    <Fact>
    Public Sub EditProperties_RenamesAndResizes_ButANameOver32KeepsTheMapAsItWas()
        Dim map = AddMap("Hall")
        ' One dialog pass renames Hall to "Main hall", sets the width to 800 and turns grid snap
        ' on.
        WithDialogs(Sub() Button("btnRenameZoneMap").PerformClick(), Props("Main hall", 800, snap:=True))

        ' The same map object is now found under the new key, and the old key is gone.
        Assert.Same(map, maps.NEOsystemParams.zoneMaps("Main hall"))
        Assert.False(maps.NEOsystemParams.zoneMaps.ContainsKey("Hall"))
        Assert.Equal("Main hall", maps.tcZoneMaps.SelectedTab.Text.Trim())
        Assert.Equal(800, map.mapWidth)
        Assert.True(map.MapGridEnabled)

        ' A 33-character name is refused as a whole: the name stays and the width 900 is not
        ' applied either.
        WithDialogs(Sub() Button("btnRenameZoneMap").PerformClick(), Props(New String("x"c, 33), 900))
        Assert.Equal("Main hall", map.Text)
        Assert.Equal(800, map.mapWidth)

        ' The map's own menu opens the same dialog.
        WithDialogs(Sub() map.MapPropertiesToolStripMenuItem.PerformClick(), Props("Hall"))
        ' Renaming from the map's own menu leaves a single map, under the new name.
        Assert.Equal({"Hall"}, maps.NEOsystemParams.zoneMaps.Keys)
    End Sub

    <Fact>
    Public Sub DeleteMap_AsksFirst_AndRemovesOnlyOnOk()
        AddMap("Hall")
        AddMap("Lobby")
        ' Cancel on the removal question keeps both tabs.
        WithDialogs(Sub() Button("btnRemoveZoneMap").PerformClick(), Answer(DialogResult.Cancel))
        Assert.Equal(2, maps.tcZoneMaps.TabCount)

        WithDialogs(Sub() Button("btnRemoveZoneMap").PerformClick(), Answer(DialogResult.OK))
        ' Both questions name Lobby, the selected tab because it was added last.
        Assert.Equal({String.Format(R.WarningMapRemoval, "Lobby"), String.Format(R.WarningMapRemoval, "Lobby")}, shown)
        Assert.Equal({"Hall"}, maps.NEOsystemParams.zoneMaps.Keys)
        ' After the removal the remaining Hall becomes the selected tab.
        Assert.Equal("Hall", maps.tcZoneMaps.SelectedTab.Text.Trim())
    End Sub

    <Fact>
    Public Sub AddZones_TakesMainSelection_AndRemoveZonesDropsTheSelectedOnes()
        Dim map = AddMap("Hall")
        ' Only the main window's selection is read here: a bare MainForm holds it.
        If Main.frmMain Is Nothing Then Main.frmMain = DirectCast(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(MainForm)), MainForm)
        Main.frmMain.selectedZones = {3, 1}
        Button("btnAddZones").PerformClick()
        ' Keys come out in ascending order and zero-padded to four digits, whatever the order of
        ' the main selection.
        Assert.Equal({"0001", "0003"}, map.Zones.Keys)
        ' The added zones are selected on the map as well.
        Assert.Equal({1US, 3US}, Selected(map))

        maps.pSelectZones({1US})
        ' With only zone 1 selected, removal leaves zone 3 and no selection.
        Button("btnRemoveZones").PerformClick()
        Assert.Equal({"0003"}, map.Zones.Keys)
        Assert.Equal(0, map.SelectedZonesCount)

        ' The added zones become the selection, and zone 3, selected before, is unmarked.
        maps.pSelectZones({3US})
        Main.frmMain.selectedZones = {2}
        Button("btnAddZones").PerformClick()
        ' Only zone 2 is selected after the second add.
        Assert.Equal({2US}, Selected(map))
    End Sub

    <Fact>
    Public Sub SelectAllAndUnselectAll_AreMirroredToTheOwnerAndTheOtherMaps()
        Dim hall = AddMap("Hall", {1, 2, 3})
        Dim lobby = AddMap("Lobby", {2, 5})
        ' Hall's tab is selected so the toolbar acts on Hall.
        maps.tcZoneMaps.SelectedIndex = 0
        Button("btnSelectAllZones").PerformClick()
        Assert.Equal({1US, 2US, 3US}, mirrored)
        ' Lobby holds zones 2 and 5; only 2, which Hall also holds, is selected there.
        Assert.Equal({2US}, Selected(lobby))
        ' Bit 0 of the Lobby tab's Tag is expected set after select-all and clear again after
        ' unselect-all.
        Assert.Equal(1, CInt(maps.tcZoneMaps.TabPages(1).Tag) And 1)

        Button("btnUnselectAllZones").PerformClick()
        Assert.Empty(mirrored)
        Assert.Empty(Selected(hall))
        Assert.Empty(Selected(lobby))
        Assert.Equal(0, CInt(maps.tcZoneMaps.TabPages(1).Tag) And 1)
    End Sub

    <Fact>
    Public Sub ClickCtrlClickAndShiftRectangle_SelectZones()
        Dim map = AddMap("Hall", {1, 2, 3, 4})
        Dim lobby = AddMap("Lobby", {2})
        maps.tcZoneMaps.SelectedIndex = 0
        ' Clears any selection left over from adding the maps.
        maps.pSelectZones({})
        ' Looks up a widget by id through its four-digit key.
        Dim w = Function(id As Integer) map.Zones(String.Format("{0:0000}", id))

        ' A plain click selects only that zone, and the owner and the Lobby map mirror it.
        Mouse(w(2), "OnMouseClick", 5, 5)
        Assert.Equal({2US}, mirrored)
        Assert.Equal({2US}, Selected(lobby))

        ' With Control held, clicks toggle: zone 3 is added, then zone 2 is taken out, also from
        ' Lobby.
        HoldKeys(Keys.Control)
        Mouse(w(3), "OnMouseClick", 5, 5)
        Assert.Equal({2US, 3US}, mirrored)
        Mouse(w(2), "OnMouseClick", 5, 5)
        Assert.Equal({3US}, mirrored)
        Assert.Empty(Selected(lobby))

        ' Shift-drag from empty map below the widgets up to the middle of zone 2.
        HoldKeys(Keys.Shift)
        ' The drag starts 30 px below widget 1, at x 1, and ends in the middle of widget 2, so the
        ' rectangle covers zones 1 and 2.
        Mouse(map.pnlMap, "OnMouseDown", 1, w(1).Bottom + 30)
        Mouse(map.pnlMap, "OnMouseMove", w(2).Left + 5, w(2).Top + 5)
        ' The selection rectangle shows only while the drag lasts.
        Assert.True(map.rectSelection.Visible)
        Mouse(map.pnlMap, "OnMouseUp", w(2).Left + 5, w(2).Top + 5)
        Assert.False(map.rectSelection.Visible)
        ' The rectangle's zones replace the Control-click selection {3}, and Lobby again mirrors
        ' zone 2.
        Assert.Equal({1US, 2US}, Selected(map))
        Assert.Equal({1US, 2US}, mirrored)
        Assert.Equal({2US}, Selected(lobby))

        ' A click on a widget still reaches it after a rectangle selection.
        HoldKeys(Keys.None)
        ' The point inside widget 4 must give the widget itself, not a control left over from the
        ' rectangle.
        Assert.Same(w(4), map.pnlMap.GetChildAtPoint(New Point(w(4).Left + 5, w(4).Top + 5)))
    End Sub

    <Fact>
    Public Sub ShiftRectangle_OverAWidget_LeavesItVisible()
        Dim map = AddMap("Hall", {1})
        Dim w = map.Zones("0001")
        ' The widget is placed and given time to paint before its pixel is read from the screen.
        w.Location = New Point(100, 100)
        Pump(300)
        ' (150, 133) lies 50, 33 inside the widget at (100, 100).
        Dim middle As New Point(150, 133)
        Dim widgetPixel As Color = ScreenPixel(map.pnlMap, middle)
        ' First checks that the widget covers the point on screen, so its pixel differs from the
        ' background there.
        Assert.NotEqual(DirectCast(map.pnlMap.BackgroundImage, Bitmap).GetPixel(middle.X, middle.Y), widgetPixel)

        HoldKeys(Keys.Shift)
        Mouse(map.pnlMap, "OnMouseDown", 20, 20)
        ' The rectangle from (20, 20) to (300, 250) covers the widget; after painting, the screen
        ' at the point must still show the widget.
        Mouse(map.pnlMap, "OnMouseMove", 300, 250)
        Pump(300)
        Assert.Equal(widgetPixel, ScreenPixel(map.pnlMap, middle))
        ' The mouse-up ends the drag so no rectangle is left open.
        Mouse(map.pnlMap, "OnMouseUp", 300, 250)
    End Sub

    <Fact>
    Public Sub Drag_MovesTheSelectedZonesOnTheGrid_OnlyInConfigMode()
        Dim map = AddMap("Hall", {1, 2})
        ' With the grid on, the widget moved by (37, 23) is expected at the grid point (40, 20),
        ' and w2 moves by the same (40, 20) from (200, 100).
        map.MapGridEnabled = True
        Dim w1 = map.Zones("0001"), w2 = map.Zones("0002")
        w2.Location = New Point(200, 100)
        ' Both widgets are selected so the drag moves them together.
        map.pSelectAllZones()

        Mouse(w1, "OnMouseDown", 5, 5)
        ' Moves are sent only after tmrStartWzDrag has stopped.
        WaitFor(Function() Not map.tmrStartWzDrag.Enabled, "the drag timer")
        Mouse(w1, "OnMouseMove", 5 + 37, 5 + 23)
        Mouse(w1, "OnMouseUp", 5 + 37, 5 + 23)
        Assert.Equal(New Point(40, 20), w1.Location)
        Assert.Equal(New Point(240, 120), w2.Location)

        ' Out of config mode the same kind of drag leaves w1 at (40, 20).
        maps.pSetConfigMode(False)
        Mouse(w1, "OnMouseDown", 5, 5)
        WaitFor(Function() Not map.tmrStartWzDrag.Enabled, "the drag timer")
        Mouse(w1, "OnMouseMove", 50, 50)
        Mouse(w1, "OnMouseUp", 50, 50)
        Assert.Equal(New Point(40, 20), w1.Location)
    End Sub

    <Fact>
    Public Sub RightClick_ShowsTheZoneTooltip()
        Dim map = AddMap("Hall", {1, 9})
        ' Zone 9 is on the map but not among the zones given, while zone 2 is given but not on the
        ' map.
        maps.pUpdateZones({Zone(1), Zone(2)}, Sources, {})

        Mouse(map.Zones("0001"), "OnMouseClick", 5, 5, MouseButtons.Right)
        ' The title is "id - name" for a known zone and "Unknown" for one the update did not
        ' include.
        Assert.Equal("1 - Zone 1", map.ttZoneMap.ToolTipTitle)
        Mouse(map.Zones("0009"), "OnMouseClick", 5, 5, MouseButtons.Right)
        Assert.Equal("Unknown", map.ttZoneMap.ToolTipTitle)
    End Sub

    <Fact>
    Public Sub LiveDisplay_ShowsEachZoneState_AndTheTabIconsForFaultAndEmergency()
        Dim hall = AddMap("Hall", {1, 2, 3})
        AddMap("Lobby", {4})
        AddMap("Stage", {5})
        ' Zone 4 carries both EMG and FLT; Hall has a faulty and a disabled zone; Stage has
        ' neither.
        maps.pUpdateZones({Zone(1), Zone(2, flt:=True), Zone(3, dis:=True), Zone(4, emg:=True, flt:=True), Zone(5)}, Sources, {})

        Dim w1 = hall.Zones("0001")
        Assert.True(w1.Exists)
        Assert.Equal("Zone 1", w1.ZoneName)
        ' The source number is shown with two digits.
        Assert.Equal("03", w1.ZoneSrc)
        Assert.Equal("Source 3", w1.ZoneSrcName)
        Assert.Equal(CSByte(-12), w1.ZoneGain)
        Assert.True(w1.ZoneMute)
        Assert.True(hall.Zones("0002").ZoneFLT)
        Assert.True(hall.Zones("0003").ZoneDIS)
        ' Tab image indexes per map: Hall 2, Lobby 3, Stage 1.
        Assert.Equal({2, 3, 1}, maps.tcZoneMaps.TabPages.Cast(Of TabPage).Select(Function(t) t.ImageIndex))

        ' With only zones 1 and 2 given, zone 3 is marked as not existing and every tab goes back
        ' to image 1.
        maps.pUpdateZones({Zone(1), Zone(2)}, Sources, {})
        Assert.False(hall.Zones("0003").Exists)
        Assert.Equal({1, 1, 1}, maps.tcZoneMaps.TabPages.Cast(Of TabPage).Select(Function(t) t.ImageIndex))
    End Sub

    <Fact>
    Public Sub MapMenu_WidgetSizeAndSortZones()
        Dim map = AddMap("Hall", {3, 1, 2})
        Assert.True(map.cmsMapConfig.Enabled)
        ' Large is the third size entry: every widget gets zoom 1.5 and only that entry is
        ' checked.
        map.LargeToolStripMenuItem1.PerformClick()
        Assert.All(map.Zones.Values, Sub(z) Assert.Equal(1.5F, z.Zoom))
        Assert.Equal({False, False, True}, map.ZoneWidgetsSizeToolStripMenuItem.DropDownItems.Cast(Of ToolStripMenuItem).Select(Function(i) i.Checked))

        map.Zones("0001").Location = New Point(200, 150)
        map.Zones("0003").Location = New Point(0, 0)
        ' Sorting lays the widgets out from (0, 0) by id, zone 2 starting one pixel before zone
        ' 1's right edge, whatever their earlier places.
        map.SortZonesToolStripMenuItem.PerformClick()
        Dim w1 = map.Zones("0001"), w2 = map.Zones("0002"), w3 = map.Zones("0003")
        Assert.Equal(New Point(0, 0), w1.Location)
        Assert.Equal(New Point(w1.Width - 1, 0), w2.Location)
        ' Zone 3 comes after zone 2, either to its right or on a lower row.
        Assert.True(w3.Left > w2.Left OrElse w3.Top > w2.Top)

        maps.pSetConfigMode(False)
        ' The map's config menu is disabled outside config mode.
        Assert.False(map.cmsMapConfig.Enabled)
    End Sub

    <Fact>
    Public Sub MapMenu_BackgroundImage_ModeImageSizeAndRemove()
        ' Loading goes through the open-file dialog, which a test cannot answer under Mono; the image is
        ' set as a load sets it.
        Dim map = AddMap("Hall")
        ' A blank 640x480 bitmap set directly on MapImage.
        map.MapImage = New Bitmap(640, 480)

        map.StretchToolStripMenuItem.PerformClick()
        ' Stretch is expected to give mode 3 and Zoom mode 4.
        Assert.Equal(3, map.MapImageMode)
        map.ZoomToolStripMenuItem.PerformClick()
        Assert.Equal(4, map.MapImageMode)

        ' The map size takes the image's 640x480, and the panel's client area follows.
        map.BackgroundImageSizeToolStripMenuItem.PerformClick()
        Assert.Equal({640, 480}, {map.mapWidth, map.mapHeight})
        Assert.Equal(New Size(640, 480), map.pnlMap.ClientSize)

        ' Remove clears the image.
        map.RemoveToolStripMenuItem.PerformClick()
        Assert.Null(map.MapImage)
    End Sub

    <Fact>
    Public Sub MapMenu_FixedSize_TakesTheNumbers_AndRefusesOthers()
        Dim map = AddMap("Hall")
        ' Builds a step that fills the size dialog's two text boxes and presses OK.
        Dim sizeTo = Function(w As String, h As String) CType(Sub(f As Form)
                                                                   Dim d = DirectCast(f, frmMapSize)
                                                                   d.tbxWidth.Text = w
                                                                   d.tbxHeight.Text = h
                                                                   d.btnOk.PerformClick()
                                                               End Sub, Action(Of Form))
        ' Two numbers are taken as the map size, set on the panel and shown in the status text as
        ' "800 x 600".
        WithDialogs(Sub() map.FixedSizeToolStripMenuItem.PerformClick(), sizeTo("800", "600"))
        Assert.Equal({800, 600}, {map.mapWidth, map.mapHeight})
        Assert.Equal(New Size(800, 600), map.pnlMap.ClientSize)
        Assert.Contains("800 x 600", map.lblStatusMapSize.Text)

        ' A width that is not a number brings an error box, answered with OK, and the size stays
        ' 800x600.
        WithDialogs(Sub() map.FixedSizeToolStripMenuItem.PerformClick(), sizeTo("wide", "600"), Answer(DialogResult.OK))
        Assert.Equal({R.ErrorWrongValues}, shown)
        Assert.Equal({800, 600}, {map.mapWidth, map.mapHeight})
    End Sub

    <Fact>
    Public Sub ShiftDragOnATab_ReordersTheMaps_OnlyInConfigMode()
        AddMap("A")
        AddMap("B")
        AddMap("C")
        Dim tabs = maps.tcZoneMaps
        ' The centre of tab i's rectangle, where the drag is pressed and released.
        Dim centre = Function(i As Integer) New Point(tabs.GetTabRect(i).X + tabs.GetTabRect(i).Width \ 2, tabs.GetTabRect(i).Y + tabs.GetTabRect(i).Height \ 2)
        Dim drag = Sub(fromTab As Integer, toTab As Integer)
                       ' Shift is held only for the drag and released right after it.
                       HoldKeys(Keys.Shift)
                       Mouse(tabs, "OnMouseDown", centre(fromTab).X, centre(fromTab).Y)
                       Mouse(tabs, "OnMouseUp", centre(toTab).X, centre(toTab).Y)
                       HoldKeys(Keys.None)
                   End Sub
        ' Tab names joined in order, e.g. "ACB".
        Dim order = Function() String.Join("", tabs.TabPages.Cast(Of TabPage).Select(Function(t) t.Text.Trim()))

        ' The first tab stays in place (ExcludedTabs).
        drag(0, 2)
        Assert.Equal("ABC", order())
        ' Tab B at 1 dropped on C at 2 swaps the two.
        drag(1, 2)
        Assert.Equal("ACB", order())
        maps.pSetConfigMode(False)
        ' Out of config mode the same kind of drag leaves the order as it is.
        drag(2, 1)
        Assert.Equal("ACB", order())
    End Sub

    <Fact>
    Public Sub Layout_SavesTheMapsWithTheirImage_AndRestoresThem()
        Dim hall = AddMap("Hall", {1, 2})
        hall.Zones("0002").Location = New Point(120, 60)
        hall.MapImage = New Bitmap(500, 400)
        ' Mode 3, the stretch mode, plus grid on, so both can be checked after the restore.
        hall.MapImageMode = 3
        hall.MapGridEnabled = True
        AddMap("Lobby", {7})
        ' Lobby is selected so the restore can be checked for the selected tab.
        maps.tcZoneMaps.SelectedIndex = 1

        ' GetPersistString is protected and called through reflection; its result starts with the
        ' type name and a comma.
        Dim persist = DirectCast(GetType(frmSystemZoneMaps).GetMethod("GetPersistString", BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, Type.EmptyTypes, Nothing).Invoke(maps, Nothing), String)
        Assert.StartsWith(GetType(frmSystemZoneMaps).ToString() & ",", persist)

        ' The part after the first comma is handed to the constructor, which rebuilds a second
        ' document with the maps, zones, image and settings.
        Using restored As New frmSystemZoneMaps(persist.Substring(persist.IndexOf(","c) + 1))
            Assert.Equal({"Hall", "Lobby"}, restored.tcZoneMaps.TabPages.Cast(Of TabPage).Select(Function(t) t.Text.Trim()))
            Assert.Equal(1, restored.tcZoneMaps.SelectedIndex)
            Dim map = restored.NEOsystemParams.zoneMaps("Hall")
            Assert.Equal({"0001", "0002"}, map.Zones.Keys)
            Assert.Equal(New Point(120, 60), map.Zones("0002").Location)
            Assert.Equal(New Size(500, 400), map.MapImage.Size)
            Assert.Equal(3, map.MapImageMode)
            Assert.True(map.MapGridEnabled)
            Assert.Equal({"0007"}, restored.NEOsystemParams.zoneMaps("Lobby").Zones.Keys)
            ' Nothing empty lies over the restored widgets (the selection rectangle's container).
            restored.Show()
            restored.tcZoneMaps.SelectedIndex = 0
            ' Invisible children are skipped, so the point (125, 65), 5 px inside zone 2 at (120,
            ' 60), must give the widget itself.
            Assert.Same(map.Zones("0002"), map.pnlMap.GetChildAtPoint(New Point(125, 65), GetChildAtPointSkip.Invisible))
            ' The restored maps are closed before Using disposes the window.
            restored.pCloseZoneMaps()
        End Using
    End Sub

    <Fact>
    Public Sub Closing_AsksBeforeRemovingAllMaps()
        AddMap("Hall")
        ' Closing asks before removing all maps; No keeps the window open and visible.
        WithDialogs(Sub() maps.Close(), Answer(DialogResult.No))
        Assert.Equal({R.WarningAllMapsRemoval}, shown)
        Assert.False(maps.IsDisposed)
        Assert.True(maps.Visible)

        ' Yes lets the close go through and hides the window.
        WithDialogs(Sub() maps.Close(), Answer(DialogResult.Yes))
        Assert.False(maps.Visible)
    End Sub

End Class
