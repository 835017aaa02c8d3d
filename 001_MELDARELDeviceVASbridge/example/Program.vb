Imports MELDAREL.Device.VASbridge

''' <summary>
''' Example of the VASbridge library: connects to the device at the address given on the command
''' line, lists its zones and sources, sets the volume of one zone and prints it back.
''' Usage: VASbridgeExample.exe address [zone id, default 1] [volume in dB, default -20]
''' </summary>
Module Program

    Function Main(args As String()) As Integer
        If args.Length < 1 Then
            Console.WriteLine("Usage: VASbridgeExample address [zone id] [volume]")
            Return 2
        End If
        Dim zoneId As UInt16 = If(args.Length > 1, CUShort(args(1)), 1US)
        Dim volume As SByte = If(args.Length > 2, CSByte(args(2)), CSByte(-20))

        Using bridge As New VASbridge
            Dim err As VASbridge.ERR_CODES = bridge.fConnect(args(0), "VASbridgeExample")
            Console.WriteLine("Connect to {0}: {1}", args(0), err)
            If err <> VASbridge.ERR_CODES.OK Then Return 1

            ' Zones and sources arrive after the connect: wait until the data are current.
            WaitFor(Function() bridge.OnDate)
            Console.WriteLine("{0} at {1}, MAC {2}", bridge.Model, bridge.Location, bridge.MAC)

            For Each zn As VASbridge.Zone In bridge.ZonesInfo
                Console.WriteLine("Zone {0} {1}: source {2} ({3}), volume {4} dB, mute {5}", zn.Id, zn.Name, zn.Source, zn.SourceType, zn.Gain, zn.Mute)
            Next
            For Each src As VASbridge.AudioSource In bridge.SourcesInfo.Concat(bridge.CobranetSourcesInfo)
                Console.WriteLine("Source {0} {1}: volume {2} dB, mute {3}", src.Id, src.Name, src.Gain, src.Mute)
            Next

            Try
                bridge(zoneId, True) = volume
                ' The device confirms the command at once; the new value reaches the zone list with
                ' the next data update.
                WaitFor(Function() bridge(zoneId) = volume)
                Console.WriteLine("Zone {0} volume set to {1} dB, device reports {2} dB", zoneId, volume, bridge(zoneId))
            Catch ex As VASbridge.VASbridgeException
                Console.WriteLine("Zone {0}: {1}", zoneId, ex.Message)
                Return 1
            Finally
                bridge.pDisconnect()
            End Try
        End Using
        Return 0
    End Function

    Private Sub WaitFor(condition As Func(Of Boolean))
        Dim limit As Date = Now.AddSeconds(10)
        While Not condition() AndAlso Now < limit
            Threading.Thread.Sleep(100)
        End While
    End Sub

End Module
