''' <summary>Local sources (ids 1-8) and CobraNet sources (ids 9 up): lists, counts, volume and mute.</summary>
Public Class SourceTests
    Implements IClassFixture(Of DeviceFixture)

    Private ReadOnly _device As DeviceFixture

    Public Sub New(device As DeviceFixture)
        _device = device
    End Sub

    <Fact>
    Public Sub SourcesInfoGivesTheSourcesAndLeavesOutHiddenCobranetSources()
        Using bridge As VASbridge = _device.Connect()
            ' SourceCount counts only the local sources 1 to 8, and the CobraNet sources are
            ' counted separately below.
            Assert.Equal(8US, bridge.SourceCount)
            Dim sources() As VASbridge.AudioSource = bridge.SourcesInfo
            ' The ids come back in order from 1 to 8, so index i holds source id i+1. That is why
            ' sources(1) is the source named BGM 2.
            Assert.Equal(Enumerable.Range(1, 8).Select(Function(id) CByte(id)), sources.Select(Function(s) s.Id))
            Assert.Equal("BGM 2", sources(1).Name)
            Assert.Equal("Background music 2", sources(1).Description)
            Assert.Equal(CSByte(-6), sources(1).Gain)
            Assert.True(sources(2).Mute)

            ' Ids 10 and 12 are hidden.
            Assert.Equal(2US, bridge.CobranetSourceCount)
            ' Because id 10 is left out, index 1 of the CobraNet list is id 11, not id 10.
            Dim cobranet() As VASbridge.AudioSource = bridge.CobranetSourcesInfo
            Assert.Equal({CByte(9), CByte(11)}, cobranet.Select(Function(s) s.Id))
            Assert.Equal("CN Chapel", cobranet(1).Name)
            Assert.Equal(CSByte(-3), cobranet(1).Gain)
        End Using
    End Sub

    <Fact>
    Public Sub VolumeAndMuteOfLocalAndCobranetSourcesReachTheDevice()
        Using bridge As VASbridge = _device.Connect()
            ' This form sends one volume to every listed id, and local and CobraNet ids can be
            ' mixed in the same call.
            Assert.Equal(VASbridge.ERR_CODES.OK, bridge.fSetSourcesVolume({1US, 9US}, CSByte(-4)))
            ' The array form pairs ids and values by position: id 2 gets -7 and id 11 gets -8.
            Assert.Equal(VASbridge.ERR_CODES.OK, bridge.fSetSourcesVolume({2US, 11US}, {CSByte(-7), CSByte(-8)}))
            Assert.Equal(VASbridge.ERR_CODES.OK, bridge.fSetSourcesMute({4US, 9US}, True))
            ' The wait covers only values from the last two calls. The rest are then read
            ' directly, on the expectation that they arrived in the same or an earlier update.
            Assert.True(DeviceFixture.WaitFor(Function() bridge.SourceMute(9) AndAlso bridge.SourceVolume(11) = -8))
            ' Each SByte is widened to Integer so that the sequence compares equal to the Integer
            ' array literal.
            Assert.Equal({-4, -7, -4, -8}, {bridge.SourceVolume(1), bridge.SourceVolume(2), bridge.SourceVolume(9), bridge.SourceVolume(11)}.Select(Function(v) CInt(v)))
            Assert.True(bridge.SourceMute(4))

            ' The setters send the value to the device, and the getters only show it after a later
            ' data update, hence the wait below.
            bridge.SourceVolume(5, True) = -11
            bridge.SourceVolume(12, True) = -12 ' hidden, but still a source of the device
            bridge.SourceMute(6, True) = True
            bridge.SourceMute(9, True) = False
            Assert.True(DeviceFixture.WaitFor(Function() bridge.SourceVolume(12) = -12 AndAlso Not bridge.SourceMute(9)))
            Assert.Equal(CSByte(-11), bridge.SourceVolume(5))
            Assert.True(bridge.SourceMute(6))
        End Using
    End Sub

    <Fact>
    Public Sub SourcesThatDoNotExistGiveVASbridgeException()
        Using bridge As VASbridge = _device.Connect()
            ' Four CobraNet sources (ids 9-12), hidden ones included.
            Assert.Equal("The source does not exist.", Assert.Throws(Of VASbridge.VASbridgeException)(Function() bridge.SourceVolume(0)).Message)
            ' The boundaries differ: 101 gives the plain source message, while 100 and 13 are
            ' still checked as CobraNet ids. 13 is refused because it is the first id after 9 to
            ' 12.
            Assert.Equal("The source does not exist.", Assert.Throws(Of VASbridge.VASbridgeException)(Function() bridge.SourceMute(101)).Message)
            Assert.Equal("The CobraNet source does not exist.", Assert.Throws(Of VASbridge.VASbridgeException)(Function() bridge.SourceVolume(13)).Message)
            Assert.Equal("The CobraNet source does not exist.", Assert.Throws(Of VASbridge.VASbridgeException)(Sub() bridge.SourceMute(13) = True).Message)
            ' The setter path refuses a missing id with the same message as the getter.
            Assert.Equal("The CobraNet source does not exist.", Assert.Throws(Of VASbridge.VASbridgeException)(Sub() bridge.SourceVolume(100) = -1).Message)
        End Using
    End Sub

End Class
