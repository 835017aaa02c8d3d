''' <summary>
''' The events pane (frmSystemEvents) as the main window opens and feeds it, against a fresh device
''' stand-in: its installation has event 3 active from the start and two UDP triggers in use,
''' U01 (text "EVAC ALL", event 1) and U02 (bytes 02 43 48 03, event 2).
''' </summary>
Public Class EventsPaneTests
    Inherits MainWindowTest

    ''' <summary>
    ''' Blocks until the trigger grid holds both triggers of the installation, so that rows 0 and 1
    ''' used below exist; WaitFor fails the test once its default 20 s timeout passes.
    ''' </summary>
    Private Sub WaitTriggers()
        WaitFor(Function() frm.frmEvents.dgvUdpTriggers.RowCount = 2, "the trigger list")
    End Sub

    ''' <summary>
    ''' Returns the running-events box line by line, so Contains matches a whole event number ("2")
    ''' and not a digit inside a longer one ("12").
    ''' </summary>
    Private Function Running() As String()
        Return frm.frmEvents.tbxRunningEvents.Lines
    End Function

    <Fact>
    Public Sub OpenPane_HoldsTheSubscription_AndShowsActiveAndRunningEvents_EmptyWhenDisconnected()
        ' Event 3 is active from the start, so "3" alone in the box shows that the pane has
        ' received the first state from the device.
        WaitFor(Function() frm.frmEvents.tbxActiveEvents.Text = "3", "the active events")
        Assert.Empty(Running)

        ' The line goes to the device process's standard input; the pane learns of the change only
        ' through its subscription, so the test waits instead of asserting at once.
        device.Send("event 2 start")
        WaitFor(Function() Running.Contains("2"), "event 2 running")

        ' pDisconnect is private and is called by reflection, as the window's own handlers would
        ' call it; afterwards both boxes are expected to be emptied rather than keep the last
        ' state.
        CallPrivate(frm, "pDisconnect")
        WaitFor(Function() frm.frmEvents.tbxActiveEvents.Text = "" AndAlso frm.frmEvents.tbxRunningEvents.Text = "", "the empty boxes")
    End Sub

    <Fact>
    Public Sub TriggerList_ShowsTheDevicesUdpTriggers()
        WaitTriggers()
        ' Joins each row's cell values with "|", giving one string per row that is compared column
        ' by column and in row order.
        Dim rows = frm.frmEvents.dgvUdpTriggers.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))).ToArray
        Assert.Equal({"01|Evacuation|Evacuate all zones|EVAC ALL", "02|Chime|Opening chime|02 43 48 03"}, rows)
    End Sub

    <Fact>
    Public Sub FiringABinaryAndATextTrigger_StartsTheirEventsOnTheDevice()
        Dim grid As DataGridView = frm.frmEvents.dgvUdpTriggers
        WaitTriggers()

        ' The selection is cleared first so that only row 1, the byte trigger U02, is selected
        ' when the button fires it.
        grid.ClearSelection()
        grid.Rows(1).Selected = True
        frm.frmEvents.tsbSendTrigger.PerformClick()
        WaitFor(Function() Running.Contains("2"), "event 2 running")
        ' Firing U02 must start only its own event 2, not event 1 of the other trigger.
        Assert.DoesNotContain("1", Running)

        ' A double-click on the text trigger's row fires it.
        grid.ClearSelection()
        grid.Rows(0).Selected = True
        ' The double-click is raised through the grid's protected handler on column 1 of row 0, a
        ' data cell of U01.
        Raise(grid, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, 0))
        WaitFor(Function() Running.Contains("1"), "event 1 running")
    End Sub

    <Fact>
    Public Sub FiringWithNoTriggerSelected_SendsNothing()
        Dim grid As DataGridView = frm.frmEvents.dgvUdpTriggers
        ' Both send events are counted into one number, so a send of either kind would make it
        ' non-zero.
        Dim sent As Integer = 0
        AddHandler frm.frmEvents.evSendUdpTextCommand, Sub(cmd) sent += 1
        AddHandler frm.frmEvents.evSendUdpBinCommand, Sub(cmd) sent += 1
        WaitTriggers()

        grid.ClearSelection()
        ' The button is disabled with nothing selected; it is still clicked and the row
        ' double-clicked, so the handlers themselves must also send nothing.
        Assert.False(frm.frmEvents.tsbSendTrigger.Enabled)
        frm.frmEvents.tsbSendTrigger.PerformClick()
        Raise(grid, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, 0))

        ' Pump gives any send time to reach the device and come back before the count and the box
        ' are checked.
        Pump(1500)
        Assert.Equal(0, sent)
        Assert.Empty(Running)
    End Sub

    <Fact>
    Public Sub SavedLayout_BringsThePaneBack_WithItsColumnWidths()
        WaitTriggers()
        ' A width unlike the default, so a restored pane can be told apart from a freshly built
        ' one.
        frm.frmEvents.NameTrg.Width = 151
        Dim layout As String = Path.GetTempFileName
        CallPrivate(frm, "pSaveLayoutToFile", layout)
        frm.frmEvents.Close()
        ' Closing the pane is expected to clear the main window's reference to it.
        Assert.Null(frm.frmEvents)

        ' fbLoadLayout returns True for the file just written; the monitor form and the connection
        ' are then set up by calling the same private methods in the order the window uses.
        Assert.True(CBool(CallPrivate(frm, "fbLoadLayout", layout)))
        CallPrivate(frm, "pCreateSystemMonitorForm")
        CallPrivate(frm, "pConnect", "127.0.0.1")

        ' The layout brings back a pane that was closed before the load, with the saved column
        ' width, and the reconnection refills its trigger list.
        Assert.NotNull(frm.frmEvents)
        Assert.Equal(151, frm.frmEvents.NameTrg.Width)
        WaitTriggers()
        File.Delete(layout)
    End Sub

    <Fact>
    Public Sub ClosingThePane_CancelsTheSubscription()
        WaitFor(Function() frm.frmEvents.tbxActiveEvents.Text = "3", "the active events")
        frm.frmEvents.Close()
        ' Pump lets the close and the unsubscription run through the message loop before the
        ' device changes anything.
        Pump(500)

        ' The device's event-manager state is no longer fetched.
        device.Send("event 2 start")
        Pump(2500)
        ' After 2.5 s of message pumping, event 2 must still be missing from nbSystem's running
        ' events, because nothing fetches the event-manager state any more.
        Assert.DoesNotContain(CByte(2), frm.nbSystem.RunningEvents)
    End Sub

End Class
