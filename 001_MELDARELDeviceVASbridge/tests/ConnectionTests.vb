Imports System.Threading

''' <summary>fConnect, pDisconnect, the device's identity and its system state, through VASbridge.</summary>
Public Class ConnectionTests
    Implements IClassFixture(Of DeviceFixture)

    Private ReadOnly _device As DeviceFixture

    Public Sub New(device As DeviceFixture)
        _device = device
    End Sub

    <Fact>
    Public Sub ConnectFillsTheDeviceDataAndDisconnectClearsIt()
        ' Connect has already asserted that fConnect returned OK and waited for OnDate, so the
        ' identity values checked next should be filled as soon as the block starts.
        Using bridge As VASbridge = _device.Connect()
            Assert.True(bridge.Connected)
            Assert.Equal(DeviceFixture.Ip, bridge.IP)
            Assert.Equal("00:1A:4E:20:11:7C", bridge.MAC)
            Assert.Equal("NEO8060", bridge.Model)
            Assert.Equal("Main building", bridge.Location)

            ' Disconnecting before the Using block ends means the checks below see the state
            ' pDisconnect leaves, not anything Dispose does.
            bridge.pDisconnect()
            Assert.False(bridge.Connected)
            Assert.False(bridge.OnDate)
            Assert.Equal(String.Empty, bridge.IP)
            Assert.Empty(bridge.ZonesInfo)
        End Using
    End Sub

    <Fact>
    Public Sub SystemStateFollowsTheDeviceAndRaisesOnDate()
        Using bridge As VASbridge = _device.Connect()
            Dim raised As Integer = 0
            ' The counter is changed through Interlocked so that the increment stays atomic even
            ' if evOnDate is raised off the test thread while the loop below resets it.
            AddHandler bridge.evOnDate, Sub() Interlocked.Increment(raised)
            ' The zone limits arrive with the first pass of the limits timer, which raises evOnDate too.
            Assert.True(DeviceFixture.WaitFor(Function() bridge.ZonesInfo(0).GainMax = -10))
            Try
                For Each state As String In {"on", "off"}
                    ' Resetting to zero before each round means the later check needs an evOnDate
                    ' caused by that round's alarms, not one left over from the limits pass or
                    ' from the previous round.
                    Interlocked.Exchange(raised, 0)
                    For Each alarm As String In {"emg", "flt", "dis", "acsi"}
                        _device.Send(alarm & " " & state)
                    Next
                    Dim expected As Boolean = (state = "on")
                    ' All four flags are awaited in one condition, because the four lines go out
                    ' one after another and the test does not depend on which data update brings
                    ' each flag.
                    Assert.True(DeviceFixture.WaitFor(Function() bridge.EMG = expected AndAlso bridge.FLT = expected AndAlso bridge.DIS = expected AndAlso bridge.ACSI = expected))
                    Assert.True(raised > 0)
                Next
            Finally
                For Each alarm As String In {"emg", "flt", "dis", "acsi"}
                    _device.Send(alarm & " off")
                Next
            End Try
        End Using
    End Sub

End Class

''' <summary>fConnect where no device answers, and the calls that need no device.</summary>
Public Class NoDeviceTests

    <Fact>
    Public Sub ConnectRefusesANameAndFailsWhereNoDeviceAnswers()
        Using bridge As New VASbridge
            Assert.Equal(VASbridge.ERR_CODES.WRONG_IP_ADDRESS, bridge.fConnect("device.local"))
            Assert.NotEqual(VASbridge.ERR_CODES.OK, bridge.fConnect(DeviceFixture.Ip))
            Assert.False(bridge.Connected)
            ' The program disconnects after a failed connect.
            bridge.pDisconnect()
            Assert.False(bridge.OnDate)
        End Using
    End Sub

    <Fact>
    Public Sub ModelCodeOfEachModelAnd255ForAnUnknownVersion()
        ' The model is read from the start of the version string, and an SA suffix selects the
        ' standalone variant, so "NEO8060SA v1.21" gives NEO8060standalone.
        Assert.Equal(CByte(VASbridge.DEVICE_MODEL_CODES.NEO8060), VASbridge.fGetModelCode("NEO8060 v1.21"))
        Assert.Equal(CByte(VASbridge.DEVICE_MODEL_CODES.NEO8060standalone), VASbridge.fGetModelCode("NEO8060SA v1.21"))
        Assert.Equal(CByte(VASbridge.DEVICE_MODEL_CODES.NEO8120), VASbridge.fGetModelCode("NEO8120 v1.24"))
        Assert.Equal(CByte(VASbridge.DEVICE_MODEL_CODES.NEO8120standalone), VASbridge.fGetModelCode("NEO8120SA v1.24"))
        Assert.Equal(CByte(VASbridge.DEVICE_MODEL_CODES.UNKNOWN), VASbridge.fGetModelCode("XR500 v2.0"))
    End Sub

End Class
