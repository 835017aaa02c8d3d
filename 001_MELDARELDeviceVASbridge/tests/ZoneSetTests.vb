''' <summary>Routing, volume and mute of zones: the fSetZones* calls and the ZoneVolume/ZoneMute/ZoneSource properties.</summary>
Public Class ZoneSetTests
    Implements IClassFixture(Of DeviceFixture)

    Private ReadOnly _device As DeviceFixture

    Public Sub New(device As DeviceFixture)
        _device = device
    End Sub

    <Fact>
    Public Sub SetZonesRouteVolumeAndMuteReachTheDevice()
        Using bridge As VASbridge = _device.Connect()
            ' Each of the three calls applies one value to both zones. The test waits on mute,
            ' which is sent last, before it reads route and volume.
            Assert.Equal(VASbridge.ERR_CODES.OK, bridge.fSetZonesRoute({1US, 2US}, CByte(3), True))
            Assert.Equal(VASbridge.ERR_CODES.OK, bridge.fSetZonesVolume({1US, 2US}, CSByte(-30), True))
            Assert.Equal(VASbridge.ERR_CODES.OK, bridge.fSetZonesMute({1US, 2US}, True))
            Assert.True(DeviceFixture.WaitFor(Function() bridge.ZoneMute(1) AndAlso bridge.ZoneMute(2)))
            ' bridge(n) is the default property that gives zone volume. Casting the first element
            ' makes the literal an Integer array, and the other values widen to match.
            Assert.Equal({3, 3, -30, -30}, {CInt(bridge.ZoneSource(1)), bridge.ZoneSource(2), bridge(1), bridge(2)})

            ' The array form pairs by position, so zone 1 gets -31 and zone 2 gets -32.
            Assert.Equal(VASbridge.ERR_CODES.OK, bridge.fSetZonesVolume({1US, 2US}, {CSByte(-31), CSByte(-32)}, True))
            Assert.True(DeviceFixture.WaitFor(Function() bridge(1) = -31 AndAlso bridge(2) = -32))
        End Using
    End Sub

    <Fact>
    Public Sub PerZoneVolumesAreCutAtTheFirstIdAboveZoneCount()
        Using bridge As VASbridge = _device.Connect()
            ' ZoneCount is 8, so id 9 stops the list. Zone 3 gets -33, while id 9 and everything
            ' after it (here zone 4 with -35) is not applied, which leaves zone 4 at -12.
            Assert.Equal(VASbridge.ERR_CODES.OK, bridge.fSetZonesVolume({3US, 9US, 4US}, {CSByte(-33), CSByte(-34), CSByte(-35)}, True))
            Assert.True(DeviceFixture.WaitFor(Function() bridge(3) = -33))
            Assert.Equal(CSByte(-12), bridge(4))
            ' When the first id is already out of range nothing is applied, and the call returns
            ' ERR.
            Assert.Equal(VASbridge.ERR_CODES.ERR, bridge.fSetZonesVolume({9US}, {CSByte(-1)}))
        End Using
    End Sub

    <Fact>
    Public Sub ZonePropertiesSetTheDeviceAndRefuseZonesThatDoNotExist()
        Using bridge As VASbridge = _device.Connect()
            ' bridge(5, True) is the setter of the default zone-volume property, and the zone
            ' properties below follow the same pattern.
            bridge(5, True) = -40
            bridge.ZoneMute(5, True) = True
            bridge.ZoneSource(6, True) = 4
            Assert.True(DeviceFixture.WaitFor(Function() bridge(5) = -40 AndAlso bridge.ZoneMute(5) AndAlso bridge.ZoneSource(6) = 4))

            ' Zones 0 and 9 lie outside ids 1 to 8, and both the getters and the setter refuse
            ' them with the zone message.
            Assert.Equal("The zone does not exist.", Assert.Throws(Of VASbridge.VASbridgeException)(Function() bridge(0)).Message)
            Assert.Equal("The zone does not exist.", Assert.Throws(Of VASbridge.VASbridgeException)(Function() bridge.ZoneMute(9)).Message)
            Assert.Equal("The zone does not exist.", Assert.Throws(Of VASbridge.VASbridgeException)(Sub() bridge.ZoneSource(9) = 1).Message)
            ' The device refuses a source it does not have.
            Assert.Equal("WRONG_PARAMETERS", Assert.Throws(Of VASbridge.VASbridgeException)(Sub() bridge.ZoneSource(6, True) = 200).Message)
        End Using
    End Sub

End Class
