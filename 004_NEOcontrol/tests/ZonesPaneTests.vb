Imports Res = NEOcontrol.My.Resources.Resources
Imports MELDAREL.Device.VASbridge.VASbridge

''' <summary>
''' The zone list pane (frmSystemZones) as the main window opens, feeds and listens to it, against
''' a fresh device stand-in; the last two tests drive the pane alone with zones of their own.
''' </summary>
Public Class ZonesPaneTests
    Inherits MainWindowTest

    ''' <summary>
    ''' Reads a cell by zone id on the assumption that row n-1 holds zone n, so rows run in
    ''' ascending id order from 1; for example, zone 2 is read from row index 1.
    ''' </summary>
    Private Function Cell(zoneId As Integer, column As DataGridViewColumn) As Object
        Return frm.frmZones.dgvZones.Rows(zoneId - 1).Cells(column.Index).Value
    End Function

    ''' <summary>
    ''' Turns the selected row indexes back into zone ids with the same id = index + 1 rule and
    ''' sorts them, so assertions do not depend on the order of selection; selected row indexes 3
    ''' and 6 give {4, 7}.
    ''' </summary>
    Private Function ListedSelection() As UShort()
        Return frm.frmZones.dgvZones.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) CUShort(r.Index + 1)).OrderBy(Function(i) i).ToArray
    End Function

    ''' <summary>
    ''' Polls until the list holds eight rows, the zone count these tests expect from the device;
    ''' every main-window test calls it before reading any cell.
    ''' </summary>
    Private Sub WaitListed()
        WaitFor(Function() frm.frmZones.dgvZones.RowCount = 8, "the zone list")
    End Sub

    <Fact>
    Public Sub List_ShowsTheDeviceZonesAndTheirState_AndFollowsARouting()
        Dim zones As frmSystemZones = frm.frmZones
        WaitListed()
        Assert.Equal(CUShort(2), Cell(2, zones.IdZn))
        Assert.Equal("Restaurant", Cell(2, zones.NameZn))
        Assert.Equal("09", Cell(2, zones.SrcZn))
        Assert.Equal("CN Lounge", Cell(2, zones.SrcNameZn))
        Assert.Equal(CSByte(-15), Cell(2, zones.GainZn))
        Assert.True(CBool(Cell(8, zones.MuteZn)))
        ' Zone 3 has no source, so its source-name cell holds an empty string rather than Nothing.
        Assert.Equal("", Cell(3, zones.SrcNameZn))

        ' The fault arrives as a device message, so the list changes asynchronously and the test
        ' polls instead of asserting at once.
        device.Send("flt 3 on")
        WaitFor(Function() CStr(Cell(3, zones.StateZn)) = Res.ZoneStateFLT, "the fault of zone 3")
        ' Row index 2 is zone 3, and a fault alone gives orange on light yellow, the same pair the
        ' row-colour test below expects.
        Assert.Equal(Color.Orange, zones.dgvZones.Rows(2).DefaultCellStyle.ForeColor)
        Assert.Equal(Color.LightYellow, zones.dgvZones.Rows(2).DefaultCellStyle.BackColor)

        ' Zone 3 chosen in the list, source 04 routed to it from the sources pane.
        zones.dgvZones.Rows(2).Selected = True
        ' Clearing first leaves only the source in row index 3 selected, so the route button
        ' routes that one source to the zone chosen in the list.
        frm.frmSources.dgvSources.ClearSelection()
        frm.frmSources.dgvSources.Rows(3).Selected = True
        frm.frmSources.tsbRouteSource.PerformClick()
        WaitFor(Function() CStr(Cell(3, zones.SrcNameZn)) = "Aux", "the routing in the list")
        Assert.Equal("04", Cell(3, zones.SrcZn))
    End Sub

    <Fact>
    Public Sub SelectingRows_SelectsTheZonesOnTheMapsAndEnablesTheVolumeToolbar()
        WaitListed()
        ' A map of zones 1 to 5 among the zone maps' own.
        Dim map As New frmZoneMap
        ' The map is put into the zone maps' own dictionary by name before zones are added to it;
        ' with nothing selected yet, the mute button must still be off once the system is
        ' synchronised.
        frm.frmZoneMaps.NEOsystemParams.zoneMaps("Ground floor") = map
        map.pAddZones(New UShort() {1, 2, 3, 4, 5})
        WaitFor(Function() frm.nbSystem.OnDate, "the synchronisation")
        Assert.False(frm.btnZoneMainMuteOn.Enabled)

        frm.frmZones.dgvZones.Rows(1).Selected = True
        frm.frmZones.dgvZones.Rows(4).Selected = True

        ' Row indexes 1 and 4 are zones 2 and 5; the main window's selection and the widgets on
        ' the map both follow the list, and a non-empty selection turns on the volume toolbar.
        Assert.Equal(New UShort() {2, 5}, frm.selectedZones)
        Assert.Equal(New UShort() {2, 5}, map.Zones.Values.Where(Function(w) w.Selected).Select(Function(w) w.ZoneId).ToArray)
        Assert.True(frm.btnZoneMainMuteOn.Enabled)
        Assert.True(frm.btnZoneMainZnVolUp.Enabled)
    End Sub

    <Fact>
    Public Sub ZonesSelectedElsewhere_AreSelectedInTheList_WithoutBeingRaisedBack()
        WaitListed()
        Dim raised As Integer = 0
        ' Counts every evZoneSelectionChanged the pane raises; selections pushed into the list
        ' from outside must leave the count at zero, so they never loop back to their sender.
        AddHandler frm.frmZones.evZoneSelectionChanged, Sub(ids) raised += 1

        ' Sources pane: the zones routed to source 01 (zone 1 only).
        frm.frmSources.dgvSources.ClearSelection()
        frm.frmSources.dgvSources.Rows(0).Selected = True
        ' The routed-zones button selects, in the list, the zones routed to the selected source.
        frm.frmSources.tsbRoutedZones.PerformClick()
        Assert.Equal(New UShort() {1}, ListedSelection())

        ' Zone maps: their selection handler in the main window.
        CallPrivate(frm, "hZoneMapsSelectionChanged", New UShort() {4, 7})
        Assert.Equal(New UShort() {4, 7}, ListedSelection())
        Assert.Equal(0, raised)
        Assert.Equal(New UShort() {4, 7}, frm.selectedZones)
    End Sub

    <Fact>
    Public Sub VolumeAndMuteFromTheToolbar_ShowAtOnce_AndTheDeviceTakesThem()
        WaitListed()
        ' Zone 3: gain -20 dB, its one output at 0 dB gives it a limit of 0 dB.
        WaitFor(Function() frm.nbSystem.ZonesInfo(2).GainMax = 0, "the zone limits")
        frm.frmZones.dgvZones.Rows(2).Selected = True

        frm.btnZoneMainMuteOn.PerformClick()
        ' The mute shows in the cell straight after the click, without waiting for the device.
        Assert.True(CBool(Cell(3, frm.frmZones.MuteZn)))

        ' The mouse down and up pair followed by the click stands for one press; one step raises
        ' the gain by 1 dB, from -20 to -19.
        Raise(frm.btnZoneMainZnVolUp, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Raise(frm.btnZoneMainZnVolUp, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        frm.btnZoneMainZnVolUp.PerformClick()
        Assert.Equal(CSByte(-19), Cell(3, frm.frmZones.GainZn))

        WaitFor(Function() frm.nbSystem.ZonesInfo(2).Mute AndAlso frm.nbSystem.ZonesInfo(2).Gain = -19, "the device")
        ' Once the device holds mute and -19, pumping messages for 2.5 s checks that later device
        ' updates do not put the old values back in the cells.
        Pump(2500)
        Assert.True(CBool(Cell(3, frm.frmZones.MuteZn)))
        Assert.Equal(CSByte(-19), Cell(3, frm.frmZones.GainZn))
    End Sub

    <Fact>
    Public Sub VumeterColumn_FollowsTheDevice()
        Dim vu As DataGridViewColumn = frm.frmZones.VuZn
        WaitListed()
        ' -100 is the floor of the meter column, so any higher value means zone 1 is reporting a
        ' real level.
        WaitFor(Function() Cell(1, vu) IsNot Nothing AndAlso CSByte(Cell(1, vu)) > -100, "zone 1's level")
        ' Zone 8 is muted and zone 3 has no source.
        Assert.Equal(CSByte(-100), Cell(8, vu))
        Assert.Equal(CSByte(-100), Cell(3, vu))

        frm.frmZones.dgvZones.Rows(0).Selected = True
        ' Muting zone 1 from the toolbar must bring its meter back down to the floor.
        frm.btnZoneMainMuteOn.PerformClick()
        WaitFor(Function() CSByte(Cell(1, vu)) = -100, "zone 1's level after its mute")
    End Sub

    <Fact>
    Public Sub SavedLayout_BringsThePaneBack_WithItsColumnWidths()
        WaitListed()
        ' An unusual width that can only come back from the saved file.
        frm.frmZones.SrcNameZn.Width = 137
        Dim layout As String = Path.GetTempFileName
        CallPrivate(frm, "pSaveLayoutToFile", layout)
        frm.frmZones.Close()
        ' Closing the pane also clears the main window's reference to it.
        Assert.Null(frm.frmZones)

        ' As Layout > Load does: the layout, a new monitor, then the layout's address.
        Assert.True(CBool(CallPrivate(frm, "fbLoadLayout", layout)))
        CallPrivate(frm, "pCreateSystemMonitorForm")
        CallPrivate(frm, "pConnect", "127.0.0.1")

        ' After loading, creating the monitor and connecting, the pane exists again with the saved
        ' width and still fills with the device's eight zones.
        Assert.NotNull(frm.frmZones)
        Assert.Equal(137, frm.frmZones.SrcNameZn.Width)
        WaitListed()
        File.Delete(layout)
    End Sub

    ''' <summary>
    ''' Builds a stand-alone zone named "Zone n" with the BGM source type; gain defaults to -10 and
    ''' mute to off, and the three status flags are what the colour test varies.
    ''' </summary>
    Private Shared Function Zone(id As UShort, emg As Boolean, flt As Boolean, dis As Boolean, Optional gain As SByte = -10, Optional mute As Boolean = False) As Zone
        Return New Zone(id, "Zone " & id, "", 1, 1, -60, 0, gain, mute, emg, flt, dis, Zone.eSourceType.BGM)
    End Function

    <Fact>
    Public Sub RowColours_EmergencyOverFaultOverDisarmed()
        ' Built with Nothing as its argument, the pane works on its own, outside the main window.
        Dim pane As New frmSystemZones(Nothing)
        ' Four zones cover each step of precedence: emergency wins over fault and disarm (red on
        ' light red), fault over disarm (orange on light yellow), disarm alone is grey on white,
        ' and no flag is black on white; the state text lists every flag that is set.
        pane.pUpdateZones({Zone(1, True, True, True), Zone(2, False, True, True), Zone(3, False, False, True), Zone(4, False, False, False)}, {}, {})
        Dim fore = pane.dgvZones.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.DefaultCellStyle.ForeColor).ToArray
        Dim back = pane.dgvZones.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.DefaultCellStyle.BackColor).ToArray
        Assert.Equal({Color.Red, Color.Orange, Color.Gray, Color.Black}, fore)
        Assert.Equal({Color.FromArgb(255, 255, 192, 192), Color.LightYellow, Color.White, Color.White}, back)
        Assert.Equal("EMG FLT DIS", pane.dgvZones.Rows(0).Cells(pane.StateZn.Index).Value)
        pane.Dispose()
    End Sub

    <Fact>
    Public Sub AListArrivingBeforeTheDeviceTookAToolbarChange_KeepsTheSelectedRowsValues()
        Dim pane As New frmSystemZones(Nothing)
        pane.pUpdateZones({Zone(1, False, False, False), Zone(2, False, False, False)}, {}, {})
        pane.pSelectZones(New UShort() {1})
        ' Mute and gain go to both zones, while only zone 1 is selected.
        pane.pMuteZones(New UShort() {1, 2}, True)
        pane.pGainZones(New UShort() {1, 2}, New SByte() {-4, -4})

        ' The same list arrives again with the old values: the selected zone 1 keeps the toolbar's
        ' mute and -4, while the unselected zone 2 goes back to the list's unmuted -10.
        pane.pUpdateZones({Zone(1, False, False, False), Zone(2, False, False, False)}, {}, {})
        Assert.True(CBool(pane.dgvZones.Rows(0).Cells(pane.MuteZn.Index).Value))
        Assert.Equal(CSByte(-4), pane.dgvZones.Rows(0).Cells(pane.GainZn.Index).Value)
        Assert.False(CBool(pane.dgvZones.Rows(1).Cells(pane.MuteZn.Index).Value))
        Assert.Equal(CSByte(-10), pane.dgvZones.Rows(1).Cells(pane.GainZn.Index).Value)

        ' A different number of zones rebuilds the list; the selection stays with the zone id.
        pane.pUpdateZones({Zone(1, False, False, False), Zone(2, False, False, False), Zone(3, False, False, False)}, {}, {})
        Assert.Equal(1, pane.dgvZones.SelectedRows.Count)
        Assert.Equal(CUShort(1), pane.dgvZones.SelectedRows(0).Cells(pane.IdZn.Index).Value)
        pane.Dispose()
    End Sub

End Class
