Imports Res = NEOcontrol.My.Resources.Resources

''' <summary>
''' The device discover window (frmDiscover), opened from Tools > Device discover,
''' against a fresh device stand-in. The discovery goes to My.Settings.DiscoveryAddress, which the
''' tests set to loopback (Program.Prepare).
''' </summary>
Public Class DiscoverTests
    Inherits MainWindowTest

    ''' <summary>
    ''' Set by OpenDiscover, which each test calls first.
    ''' </summary>
    Private discover As frmDiscover

    ''' <summary>Opens the window on the connected main window and waits for its search.</summary>
    Private Sub OpenDiscover()
        ' The menu item is clicked only once the link is connected and OnDate. The search then
        ' runs on the worker, so the test waits for its single row.
        WaitFor(Function() frm.nbSystem.Connected AndAlso frm.nbSystem.OnDate, "the link")
        frm.DeviceDiscoverToolStripMenuItem.PerformClick()
        discover = frm.frmDiscover
        WaitFor(Function() discover.dgvDevices.RowCount = 1, "the discovered device")
    End Sub

    ''' <summary>
    ''' Reads the non-public NEOref member, so tests can check whether the connection object was
    ''' replaced.
    ''' </summary>
    Private ReadOnly Property DeviceObject As Object
        Get
            Return Member(frm.nbSystem, "NEOref")
        End Get
    End Property

    ''' <summary>
    ''' The asserts run right after the click, so the cancellation must take effect before
    ''' PerformClick returns.
    ''' </summary>
    Private Sub Disconnect()
        discover.tsbDisconnect.PerformClick()
        Assert.False(frm._connectionActive)
        Assert.False(frm.nbSystem.Connected)
    End Sub

    <Fact>
    Public Sub Discovery_ListsTheStandIn()
        OpenDiscover()
        Assert.Equal("127.0.0.1", Global.NEOcontrol.My.MySettings.Default.DiscoveryAddress)
        Dim row As DataGridViewRow = discover.dgvDevices.Rows(0)
        ' The cells are checked in the order RunWorkerCompleted adds them: ip, mac, model, place.
        Assert.Equal({"127.0.0.1", "00:1A:4E:20:11:7C", "NEO8060", "Main building"}, row.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)).ToArray)
        Assert.Equal(String.Format(Res.DiscoverDevicesFound, 1), discover.tslStatus.Text)
    End Sub

    <Fact>
    Public Sub OpeningTheListedDevice_ConnectsToIt_AndAgainWhileConnectedDoesNothing()
        OpenDiscover()
        Disconnect()
        ' A double-click on row 0 opens the listed address, so the MAC comes from that row.
        Raise(discover.dgvDevices, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 0))
        WaitFor(Function() frm.nbSystem.Connected AndAlso frm.frmZones.dgvZones.RowCount = 8, "the link")
        Assert.True(frm._connectionActive)

        Dim connection As Object = DeviceObject
        ' A second open while connected must keep the same connection object and the same 8 zone
        ' rows.
        Raise(discover.dgvDevices, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 0))
        Assert.Same(connection, DeviceObject)
        Assert.Equal(8, frm.frmZones.dgvZones.RowCount)
    End Sub

    <Fact>
    Public Sub ATypedAddress_Connects_AnInvalidOneIsRefusedWithTheMessage()
        OpenDiscover()
        Disconnect()
        discover.tbxAddress.Text = "127.0.0"
        ' The three-part address must be refused with ErrorWrongIPAddress as the only modal, which
        ' WithModals closes.
        Dim shown As List(Of String) = WithModals(Sub() discover.tsbConnect.PerformClick(), Sub(f) f.Close())
        Assert.Equal({Res.ErrorWrongIPAddress}, shown)
        Assert.False(frm._connectionActive)

        discover.tbxAddress.Text = "127.0.0.1"
        discover.tsbConnect.PerformClick()
        WaitFor(Function() frm.nbSystem.Connected, "the link")
        ' The typed address must reach the layout parameters.
        Assert.Equal("127.0.0.1", frm.layoutParams.ip.ToString)
    End Sub

    <Fact>
    Public Sub Cancel_Disconnects()
        OpenDiscover()
        Disconnect()
        ' The zone list is emptied at once. After 1500 ms of pumping, the link must still be down,
        ' so nothing reconnects by itself.
        Assert.Equal(0, frm.frmZones.dgvZones.RowCount)
        Pump(1500)
        Assert.False(frm.nbSystem.Connected)
    End Sub

    <Fact>
    Public Sub LeavingConfigMode_ClosesTheWindow()
        OpenDiscover()
        ' Shift+Alt+C is pressed twice. After the first press the window must stay open; after the
        ' second it must be closed, disposed and dropped by the main window.
        Raise(frm, "OnKeyDown", New KeyEventArgs(Keys.C Or Keys.Shift Or Keys.Alt))
        Assert.Same(discover, frm.frmDiscover)
        Raise(frm, "OnKeyDown", New KeyEventArgs(Keys.C Or Keys.Shift Or Keys.Alt))
        Assert.Null(frm.frmDiscover)
        Assert.True(discover.IsDisposed)
    End Sub

End Class
