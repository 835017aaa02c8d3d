''' <summary>
''' The installation file plus a UDP trigger whose command is empty, starting an event of its own:
''' that event starts only if an empty datagram reaches the trigger port.
''' </summary>
Public Class EventsFixture
    Inherits DeviceFixture

    Public Sub New()
        MyBase.New(Function(installation) installation & vbLf &
            "event id=4 name=""Empty"" source=0 zones=3 duration=60" & vbLf &
            "trigger id=6 code=U04 name=""Empty"" desc=""Empty command"" text="""" event=4" & vbLf)
    End Sub
End Class

''' <summary>The event manager's status, the UDP triggers and their commands, through VASbridge.</summary>
Public Class EventTests
    Implements IClassFixture(Of EventsFixture)

    Private ReadOnly _device As EventsFixture

    Public Sub New(device As EventsFixture)
        _device = device
    End Sub

    <Fact>
    Public Sub UdpTriggersInfoListsTheUdpTriggersInUse()
        Using bridge As VASbridge = _device.Connect()
            Dim triggers() As VASbridge.TriggerUDP = bridge.UdpTriggersInfo
            ' U03 is not in use; G01 and T01 are not UDP triggers.
            Assert.Equal({"U01", "U02", "U04"}, triggers.Select(Function(t) t.Code))
            Assert.Equal("Evacuation", triggers(0).Name)
            Assert.Equal("Evacuate all zones", triggers(0).Description)
            Assert.True(triggers(0).IsTxtCmd)
            Assert.Equal("EVAC ALL", triggers(0).TxtCmd)
            Assert.False(triggers(1).IsTxtCmd)
            Assert.Equal(New Byte() {&H2, &H43, &H48, &H3}, triggers(1).BinCmd)
        End Using
    End Sub

    <Fact>
    Public Sub TriggerCommandsStartTheirEventsAndEmptyOnesSendNothing()
        Using bridge As VASbridge = _device.Connect()
            bridge.pActivateEventManagerSubscription()
            Assert.True(DeviceFixture.WaitFor(Function() bridge.ActiveEvents.SequenceEqual({CByte(3)})))
            Assert.Empty(bridge.RunningEvents)

            bridge.pSendUdpTextCmd("")
            bridge.pSendUdpBinCmd(New Byte() {})
            Assert.Throws(Of VASbridge.VASbridgeException)(Sub() bridge.pSendUdpBinCmd(Nothing))
            bridge.pSendUdpTextCmd("EVAC ALL")
            bridge.pSendUdpBinCmd(New Byte() {&H2, &H43, &H48, &H3})
            Assert.True(DeviceFixture.WaitFor(Function() bridge.RunningEvents.SequenceEqual({CByte(1), CByte(2)})))
            Assert.Equal({CByte(1), CByte(2), CByte(3)}, bridge.ActiveEvents)
        End Using
    End Sub

End Class
