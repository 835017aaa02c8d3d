''' <summary>fGetZoneVumeter and fGetSourceVumeter: the device's levels, -100 when muted, unrouted or failed.</summary>
Public Class VumeterTests
    Implements IClassFixture(Of DeviceFixture)

    Private ReadOnly _device As DeviceFixture

    Public Sub New(device As DeviceFixture)
        _device = device
    End Sub

    <Fact>
    Public Sub VumetersGiveTheLevelsAndMinus100WhenSilentOrFailed()
        Using bridge As VASbridge = _device.Connect()
            Dim vum As SByte
            ' Only this first call is retried, until the levels are available. vum is filled by
            ' each call, so it holds the value from the last attempt.
            Assert.True(DeviceFixture.WaitFor(Function() bridge.fGetZoneVumeter(1, vum) = VASbridge.ERR_CODES.OK))
            Assert.Equal(CSByte(-22), vum) ' source 1 at -12 dB, zone gain -10
            Assert.Equal(VASbridge.ERR_CODES.OK, bridge.fGetZoneVumeter(3, vum)) ' unrouted
            Assert.Equal(CSByte(-100), vum)
            Assert.Equal(VASbridge.ERR_CODES.OK, bridge.fGetZoneVumeter(8, vum)) ' muted
            Assert.Equal(CSByte(-100), vum)
            ' A missing zone gives a code other than OK and still sets vum to -100, so a caller
            ' that ignores the code still reads silence.
            Assert.NotEqual(VASbridge.ERR_CODES.OK, bridge.fGetZoneVumeter(99, vum))
            Assert.Equal(CSByte(-100), vum)

            ' The worked number is -16 dB plus a gain of -3, giving -19.
            Assert.Equal(VASbridge.ERR_CODES.OK, bridge.fGetSourceVumeter(11, vum)) ' -16 dB, gain -3
            Assert.Equal(CSByte(-19), vum)
            Assert.Equal(VASbridge.ERR_CODES.OK, bridge.fGetSourceVumeter(3, vum)) ' muted
            Assert.Equal(CSByte(-100), vum)
            Assert.NotEqual(VASbridge.ERR_CODES.OK, bridge.fGetSourceVumeter(99, vum))
            Assert.Equal(CSByte(-100), vum)
        End Using
    End Sub

End Class
