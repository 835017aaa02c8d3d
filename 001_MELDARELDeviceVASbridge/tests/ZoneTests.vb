Imports SourceType = MELDAREL.Device.VASbridge.VASbridge.Zone.eSourceType

''' <summary>ZonesInfo, fGetZoneList and ZoneCount: the zones of the stand-in's installation file.</summary>
Public Class ZoneTests
    Implements IClassFixture(Of DeviceFixture)

    Private ReadOnly _device As DeviceFixture

    Public Sub New(device As DeviceFixture)
        _device = device
    End Sub

    <Fact>
    Public Sub ZonesInfoGivesEachZoneOfTheDevice()
        Using bridge As VASbridge = _device.Connect()
            ' There are eight zones with ids 1 to 8 in order, so ZonesInfo(i) is zone i+1 in every
            ' test of this file.
            Assert.Equal(8US, bridge.ZoneCount)
            Dim zones() As VASbridge.Zone = bridge.ZonesInfo
            Assert.Equal(Enumerable.Range(1, 8).Select(Function(id) CUShort(id)), zones.Select(Function(z) z.Id))
            ' fGetZoneList and ZonesInfo are compared only by zone name.
            Assert.Equal(zones.Select(Function(z) z.Name), bridge.fGetZoneList().Select(Function(z) z.Name))

            Dim lobby As VASbridge.Zone = zones(0)
            Assert.Equal("Lobby", lobby.Name)
            Assert.Equal("Entrance lobby", lobby.Description)
            Assert.Equal(CByte(1), lobby.Source)
            ' With no event playing, the effective source is the configured source 1.
            Assert.Equal(CByte(1), lobby.EffectiveSource)
            Assert.Equal(CSByte(-10), lobby.Gain)
            Assert.False(lobby.Mute Or lobby.EMG Or lobby.FLT Or lobby.DIS)
            Assert.True(zones(7).Mute)
            ' Sources 1, 9, 0, 5 (no ACSI), 6, 7, 8, 2.
            Assert.Equal(New SourceType() {SourceType.BGM, SourceType.BGM, SourceType.None, SourceType.BGM, SourceType.MicPTT, SourceType.MSG, SourceType.MSG, SourceType.BGM},
                         zones.Select(Function(z) z.SourceType).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ZoneAlarmsAndAcsiModeSetTheSourceType()
        Using bridge As VASbridge = _device.Connect()
            Try
                ' "emg n on", "flt n on" and "dis n on" set an alarm on one zone, while "acsi on"
                ' switches ACSI mode for the whole device.
                For Each line As String In {"emg 1 on", "emg 5 on", "emg 6 on", "emg 7 on", "flt 2 on", "dis 3 on", "acsi on"}
                    _device.Send(line)
                Next
                ' The wait targets the last emg line (zone 7) and the acsi line (zone 4 turning
                ' MicPA), and the other flags are then read from one snapshot.
                Assert.True(DeviceFixture.WaitFor(Function() bridge.ZonesInfo(6).EMG AndAlso bridge.ZonesInfo(3).SourceType = SourceType.MicPA))
                Dim zones() As VASbridge.Zone = bridge.ZonesInfo
                Assert.True(zones(1).FLT)
                Assert.True(zones(2).DIS)
                ' Compared with the plain types, zones 5 to 7 with EMG turn EVAC, and zone 4 on
                ' source 5 turns MicPA under ACSI. Zone 1 stays BGM despite its EMG flag, and
                ' zones 2 and 3 with FLT and DIS keep BGM and None.
                Assert.Equal(New SourceType() {SourceType.BGM, SourceType.BGM, SourceType.None, SourceType.MicPA, SourceType.EVAC, SourceType.EVAC, SourceType.EVAC, SourceType.BGM},
                             zones.Select(Function(z) z.SourceType).ToArray())

                ' While ACSI is still on, EMG on zone 4 moves its type from MicPA to EVAC.
                _device.Send("emg 4 on")
                Assert.True(DeviceFixture.WaitFor(Function() bridge.ZonesInfo(3).SourceType = SourceType.EVAC))
            Finally
                For Each line As String In {"emg 1 off", "emg 4 off", "emg 5 off", "emg 6 off", "emg 7 off", "flt 2 off", "dis 3 off", "acsi off"}
                    _device.Send(line)
                Next
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub FromFirmware121TheTypeFollowsTheEffectiveSource()
        Using bridge As VASbridge = _device.Connect()
            _device.Send("event 2 start") ' plays source 7 (messages) in zones 1 and 2
            Try
                ' The configured source stays 1 while the effective source becomes 7, and from
                ' firmware 121 the type follows the effective source, giving MSG instead of BGM.
                Assert.True(DeviceFixture.WaitFor(Function() bridge.ZonesInfo(0).EffectiveSource = 7))
                Dim lobby As VASbridge.Zone = bridge.ZonesInfo(0)
                Assert.Equal(CByte(1), lobby.Source)
                Assert.Equal(SourceType.MSG, lobby.SourceType)
            Finally
                _device.Send("event 2 stop")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub GainLimitsComeFromTheOutputsLocalGains()
        Using bridge As VASbridge = _device.Connect()
            ' Zone 1 has outputs with local gains 6 and 10: the most restrictive range wins.
            Assert.True(DeviceFixture.WaitFor(Function() bridge.ZonesInfo(0).GainMax = -10))
            Dim zones() As VASbridge.Zone = bridge.ZonesInfo
            ' A local gain g seems to allow -100-g to -g. With 6 that is -106 to -6, and with 10
            ' it is -110 to -10, so the overlap is -106 to -10.
            Assert.Equal(CSByte(-106), zones(0).GainMin)
            ' For zone 2 the range is -103 to -3, which fits a single local gain of 3 under the
            ' same rule.
            Assert.Equal(CSByte(-3), zones(1).GainMax)
            Assert.Equal(CSByte(-103), zones(1).GainMin)
            ' Zone 3 keeps the plain range of 0 to -100, with no offset.
            Assert.Equal(CSByte(0), zones(2).GainMax)
            Assert.Equal(CSByte(-100), zones(2).GainMin)
        End Using
    End Sub

End Class

''' <summary>The installation file with etxFwVer 120: before 121 the zone has no effective source of its own.</summary>
Public Class Firmware120Fixture
    Inherits DeviceFixture

    Public Sub New()
        ' Replace needs the leading space in " fw=121". Without that exact text the installation
        ' stays unchanged and the firmware-120 test would run on 121.
        MyBase.New(Function(installation) installation.Replace(" fw=121", " fw=120"))
    End Sub
End Class

Public Class Firmware120ZoneTests
    Implements IClassFixture(Of Firmware120Fixture)

    Private ReadOnly _device As Firmware120Fixture

    Public Sub New(device As Firmware120Fixture)
        _device = device
    End Sub

    <Fact>
    Public Sub BeforeFirmware121TheConfiguredSourceCounts()
        Using bridge As VASbridge = _device.Connect()
            _device.Send("event 2 start") ' plays source 7 in zones 1 and 2
            _device.Send("flt 1 on") ' comes with the same zone data, and shows when it arrived
            Try
                Assert.True(DeviceFixture.WaitFor(Function() bridge.ZonesInfo(0).FLT))
                Dim lobby As VASbridge.Zone = bridge.ZonesInfo(0)
                ' Before firmware 121 the effective source stays the configured 1 while event 2
                ' plays, so the type stays BGM rather than MSG.
                Assert.Equal(CByte(1), lobby.EffectiveSource)
                Assert.Equal(SourceType.BGM, lobby.SourceType)
            Finally
                _device.Send("event 2 stop")
                _device.Send("flt 1 off")
            End Try
        End Using
    End Sub

End Class
