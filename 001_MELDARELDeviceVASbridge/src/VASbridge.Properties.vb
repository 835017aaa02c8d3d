Imports NEO240_DLL

Partial Public Class VASbridge

#Disable Warning BC42016 ' Conversion from 'String' to 'SByte' is not supported.



#Region "Members"

    ''' <summary>
    ''' Set only by fConnect, and cleared by pDisconnect and Dispose. Members below that don't
    ''' check it throw NullReferenceException while it is Nothing.
    ''' </summary>
    Private WithEvents NEOref As NEO240EN

#End Region

#Region "Properties"

    ''' <summary>
    ''' Returns the _ip field directly instead of reading the device configuration, so unlike the
    ''' other properties here it does not depend on NEOref.
    ''' </summary>
    Public ReadOnly Property IP As String
        Get
            Return _ip
        End Get
    End Property

    Public ReadOnly Property MAC As String
        Get
            ' Starts empty so that every path that skips the build (no device, no MAC array, or a
            ' length other than six) returns an empty string.
            Dim strMac As String = String.Empty

            ' The Try covers every read of the configuration, so a failure while building the
            ' address can't escape the getter.
            Try
                If NEOref IsNot Nothing Then
                    ' Needs exactly six bytes, otherwise MAC is empty. The string is built
                    ' from the last byte backwards, with each byte padded to two hex digits:
                    ' bytes 0, 1, 10, 31, 255, 16 give "00:01:0A:1F:FF:10".
                    If NEOref.NeoConfig.deviceInfo.mac IsNot Nothing AndAlso NEOref.NeoConfig.deviceInfo.mac.Length = 6 Then
                        ' Hex writes no leading zero, so a byte below &H10 comes back as one digit
                        ' (10 gives "A"), and the next line pads it to "0A".
                        strMac = Hex(NEOref.NeoConfig.deviceInfo.mac(5))
                        If NEOref.NeoConfig.deviceInfo.mac(5) < &H10 Then strMac = "0" & strMac
                        ' Each colon is prepended before the next, more significant byte is added.
                        ' Six bytes therefore give five colons, with none at either end.
                        strMac = ":" & strMac
                        strMac = Hex(NEOref.NeoConfig.deviceInfo.mac(4)) & strMac
                        If NEOref.NeoConfig.deviceInfo.mac(4) < &H10 Then strMac = "0" & strMac
                        strMac = ":" & strMac
                        strMac = Hex(NEOref.NeoConfig.deviceInfo.mac(3)) & strMac
                        If NEOref.NeoConfig.deviceInfo.mac(3) < &H10 Then strMac = "0" & strMac
                        strMac = ":" & strMac
                        strMac = Hex(NEOref.NeoConfig.deviceInfo.mac(2)) & strMac
                        If NEOref.NeoConfig.deviceInfo.mac(2) < &H10 Then strMac = "0" & strMac
                        strMac = ":" & strMac
                        strMac = Hex(NEOref.NeoConfig.deviceInfo.mac(1)) & strMac
                        If NEOref.NeoConfig.deviceInfo.mac(1) < &H10 Then strMac = "0" & strMac
                        strMac = ":" & strMac
                        ' Byte 0 is added last with no colon in front, so it ends up as the
                        ' leftmost pair of the address.
                        strMac = Hex(NEOref.NeoConfig.deviceInfo.mac(0)) & strMac
                        If NEOref.NeoConfig.deviceInfo.mac(0) < &H10 Then strMac = "0" & strMac
                    End If
                End If
            Catch ex As Exception
                ' On any exception a partly built string is discarded, so callers see either a
                ' full address or an empty string.
                strMac = String.Empty
            End Try

            ' The empty-string paths come through ToUpper unchanged.
            Return strMac.ToUpper
        End Get
    End Property

    ''' <summary>
    ''' True only when the link is up and the device reports itself as master. And evaluates
    ''' both operands.
    ''' </summary>
    Public ReadOnly Property Connected As Boolean
        Get
            If NEOref IsNot Nothing Then
                Return NEOref.Connected And NEOref.NeoConfig.deviceInfo.master
            Else
                ' With no device reference the bridge always reports itself as not connected,
                ' whatever state was last seen.
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Tracks the all-parameters data version, which the limits timer waits for.
    ''' </summary>
    Public ReadOnly Property OnDate As Boolean
        Get
            If NEOref IsNot Nothing Then
                Return NEOref.OnDate(NEO240EN.NEO_DATA_VERSIONS.ALL_PARS__VALUE)
            Else
                ' With no device reference, OnDate reads False, the same as data that is not yet
                ' current.
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property Model As String
        Get
            ' Unlike MAC, there is no Try here: the stored string is returned as is, and only a
            ' missing NEOref is mapped to an empty string.
            If NEOref IsNot Nothing Then
                Return NEOref.NeoConfig.deviceInfo.modelo
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Public ReadOnly Property Location As String
        Get
            ' Same pattern as Model, reading the place field of the device info.
            If NEOref IsNot Nothing Then
                Return NEOref.NeoConfig.deviceInfo.place
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Public ReadOnly Property EMG As Boolean
        Get
            ' Reads the system-wide emergency flag. ZonesInfo instead uses each zone's own
            ' emgActive flag.
            If NEOref IsNot Nothing Then
                Return NEOref.NeoConfig.systemStatus.EMG_Active
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Unlike EMG, FLT, DIS and ACSI don't check NEOref, so they throw when not connected.
    ''' </summary>
    Public ReadOnly Property FLT As Boolean
        Get
            Return NEOref.NeoConfig.systemStatus.FLT_Active
        End Get
    End Property

    Public ReadOnly Property DIS As Boolean
        Get
            Return NEOref.NeoConfig.systemStatus.DIS_Active
        End Get
    End Property

    Public ReadOnly Property ACSI As Boolean
        Get
            Return NEOref.NeoConfig.systemStatus.ACSI_Mode
        End Get
    End Property

    ''' <summary>
    ''' Return Nothing in a UInt16 property gives 0, so no device or no zone list reads as zero
    ''' zones.
    ''' </summary>
    Public ReadOnly Property ZoneCount As UInt16
        Get
            If NEOref IsNot Nothing Then
                ' Only checks for a list. The count does not require Connected, so it can be
                ' nonzero while ZonesInfo returns an empty array.
                If NEOref.NeoConfig.zm.zones IsNot Nothing Then
                    Return NEOref.NeoConfig.zm.zones.Length
                End If
            End If

            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ZonesInfo As Zone()
        Get
            ' A zero-length array, so callers always get a Length to loop over, even when nothing
            ' is known.
            Dim zones() As Zone = New Zone(-1) {}
            Dim zoneName As String = String.Empty
            Dim zoneDesc As String = String.Empty

            ' Not connected gives an empty array, never Nothing.
            If NEOref IsNot Nothing AndAlso NEOref.Connected Then
                ' The zone manager is read once into a local, and the loop below reads zones
                ' through it.
                Dim zm As NEO240EN.sT_ZONE_MANAGER = NEOref.NeoConfig.zm

                If zm.zones IsNot Nothing Then
                    Dim srcType As Zone.eSourceType = Zone.eSourceType.None
                    Dim tmpSrc As Byte = 0
                    Dim effSrc As Byte = 0
                    Dim isEMG As Boolean = False
                    ' One Zone per entry in zm.zones, kept in the device's order, so position i in
                    ' the result is position i in the configuration.
                    ReDim zones(zm.zones.Length - 1)

                    ' The loop bound comes from the result array, which was just sized to match
                    ' zm.zones.
                    For i As Integer = 0 To zones.Length - 1
                        'Get zone data
                        If zm.zones(i).name Is Nothing Then
                            ' Name and description are never passed to Zone as Nothing. A missing
                            ' string becomes empty.
                            zoneName = String.Empty
                        Else
                            zoneName = zm.zones(i).name
                        End If

                        If zm.zones(i).desc Is Nothing Then
                            zoneDesc = String.Empty
                        Else
                            zoneDesc = zm.zones(i).desc
                        End If
                        ' Both source fields are read before the firmware check, because which one
                        ' wins depends on the firmware version.
                        effSrc = zm.zones(i).effectiveSource
                        tmpSrc = zm.zones(i).source
                        ' From etxFwVer 121 on, both the type and EffectiveSource follow the
                        ' effective source. Older firmware has only source, so it is copied
                        ' into effSrc.
                        If NEOref.NeoConfig.deviceInfo.etxFwVer >= 121 Then
                            ' For example, on etxFwVer 121 with source 3 and effectiveSource 7,
                            ' tmpSrc becomes 7 and the type is MSG (or EVAC if the zone is in
                            ' emergency), while Source stays 3.
                            If tmpSrc <> effSrc Then tmpSrc = effSrc
                        Else
                            ' On older firmware, the same zone with source 3 and effectiveSource 7
                            ' gives effSrc 3 and type BGM, because the effective value is ignored.
                            effSrc = tmpSrc
                        End If
                        ' This per-zone flag both chooses EVAC in the Select below and is stored
                        ' on the Zone.
                        isEMG = zm.zones(i).emgActive

                        ' The type comes from tmpSrc: 0 is None; 1-4 and 9 up are BGM; 5 is
                        ' MicPA in ACSI mode and BGM otherwise; 6 is MicPTT; 7 and 8 are MSG.
                        ' Source 5 in ACSI mode, 6, 7 and 8 become EVAC when the zone's
                        ' emergency flag is set. Every Byte value is covered, so srcType is
                        ' always set for this zone.
                        Select Case tmpSrc
                            Case 0
                                srcType = Zone.eSourceType.None
                            ' Source ids from COBRANET_FIRST_SOURCE upward always count as BGM,
                            ' whatever the emergency flag says.
                            Case 1 To 4, Is >= COBRANET_FIRST_SOURCE
                                srcType = Zone.eSourceType.BGM
                            Case 5
                                ' Reads the system-wide ACSI flag at the time of the call, so the
                                ' same zone can change type between calls if the mode changes.
                                If NEOref.NeoConfig.systemStatus.ACSI_Mode Then
                                    If isEMG Then
                                        srcType = Zone.eSourceType.EVAC
                                    Else
                                        srcType = Zone.eSourceType.MicPA
                                    End If
                                Else
                                    srcType = Zone.eSourceType.BGM
                                End If
                            Case 6
                                If isEMG Then
                                    srcType = Zone.eSourceType.EVAC
                                Else
                                    srcType = Zone.eSourceType.MicPTT
                                End If
                            Case 7
                                If isEMG Then
                                    srcType = Zone.eSourceType.EVAC
                                Else
                                    srcType = Zone.eSourceType.MSG
                                End If
                            Case 8
                                If isEMG Then
                                    srcType = Zone.eSourceType.EVAC
                                Else
                                    srcType = Zone.eSourceType.MSG
                                End If
                        End Select

                        ' Source passes the configured value, while the type uses tmpSrc.
                        ' Limits are taken by array position i, which matches zone id i + 1 in
                        ' the limits timer's arrays.
                        zones(i) = New Zone(zm.zones(i).id, zoneName, zoneDesc, zm.zones(i).source, effSrc, zoneMinVols(i), zoneMaxVols(i), zm.zones(i).gain, zm.zones(i).mute, isEMG, zm.zones(i).fltActive, zm.zones(i).disarmed, srcType)
                    Next
                End If
                ' Only clears the local. The configuration it was read from is left as it was.
                zm = Nothing
            End If

            Return zones
        End Get
    End Property

    Public ReadOnly Property SourceCount As UInt16
        Get
            If NEOref IsNot Nothing Then
                ' Counts every local source. Unlike CobranetSourceCount, nothing is filtered out,
                ' and Connected is not required.
                If NEOref.NeoConfig.zm.sources IsNot Nothing Then
                    Return NEOref.NeoConfig.zm.sources.Length
                End If
            End If

            ' Return Nothing gives 0 in a UInt16 property, so no device or no source list reads as
            ' zero sources.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property SourcesInfo As AudioSource()
        Get
            ' Empty, not Nothing, when the device is not connected or reports no sources.
            Dim srcs() As AudioSource = New AudioSource(-1) {}
            Dim srcName As String = String.Empty
            Dim srcDesc As String = String.Empty

            If NEOref IsNot Nothing AndAlso NEOref.Connected Then
                Dim zm As NEO240EN.sT_ZONE_MANAGER = NEOref.NeoConfig.zm

                If zm.sources IsNot Nothing Then
                    ' One entry per local source, so srcs(i) matches sources(i) and, by the
                    ' getters below, source id i + 1.
                    ReDim srcs(zm.sources.Length - 1)

                    For i As Integer = 0 To srcs.Length - 1
                        'Get source data
                        If zm.sources(i).name Is Nothing Then
                            ' As in ZonesInfo, a missing name or description becomes an empty
                            ' string before it reaches AudioSource.
                            srcName = String.Empty
                        Else
                            srcName = zm.sources(i).name
                        End If

                        If zm.sources(i).desc Is Nothing Then
                            srcDesc = String.Empty
                        Else
                            srcDesc = zm.sources(i).desc
                        End If

                        ' Only id, name, description, gain and mute are taken. The source's other
                        ' fields are not exposed.
                        srcs(i) = New AudioSource(zm.sources(i).id, srcName, srcDesc, zm.sources(i).gain, zm.sources(i).mute)
                    Next
                End If
                zm = Nothing
            End If

            Return srcs
        End Get
    End Property

    ''' <summary>
    ''' Counts only sources not marked hidden. With no list it returns 0.
    ''' </summary>
    Public ReadOnly Property CobranetSourceCount As UInt16
        Get
            ' Starts at 0, so a list in which every source is hidden returns 0 instead of falling
            ' through to Nothing.
            Dim visibleSrcCount As UInt16 = 0

            If NEOref IsNot Nothing Then
                ' Requires only NEOref, not Connected. The count can therefore be nonzero while
                ' CobranetSourcesInfo returns an empty array.
                If NEOref.NeoConfig.zm.sources_cn IsNot Nothing Then
                    For i As Integer = 0 To NEOref.NeoConfig.zm.sources_cn.Length - 1
                        If NEOref.NeoConfig.zm.sources_cn(i).hidden = False Then
                            visibleSrcCount += 1
                        End If
                    Next

                    Return visibleSrcCount
                End If
            End If

            Return Nothing
        End Get
    End Property

    Public ReadOnly Property CobranetSourcesInfo As AudioSource()
        Get
            ' Starts empty and grows only for visible sources. For example, hidden flags False,
            ' True, False give two entries, taken from indexes 0 and 2.
            Dim srcs() As AudioSource = New AudioSource(-1) {}
            Dim srcName As String = String.Empty
            Dim srcDesc As String = String.Empty

            If NEOref IsNot Nothing AndAlso NEOref.Connected Then
                Dim zm As NEO240EN.sT_ZONE_MANAGER = NEOref.NeoConfig.zm

                If zm.sources_cn IsNot Nothing Then

                    ' Hidden sources are skipped, so a position in the result need not match
                    ' the index in sources_cn. The array grows by one for each visible source.
                    For i As Integer = 0 To zm.sources_cn.Length - 1
                        If zm.sources_cn(i).hidden Then Continue For

                        ' Raising the upper bound to the old Length adds one slot at the end and
                        ' keeps the earlier entries, and the line after the name checks fills that
                        ' slot.
                        ReDim Preserve srcs(srcs.Length) 'append
                        'Get source data
                        If zm.sources_cn(i).name Is Nothing Then
                            srcName = String.Empty
                        Else
                            srcName = zm.sources_cn(i).name
                        End If

                        If zm.sources_cn(i).desc Is Nothing Then
                            srcDesc = String.Empty
                        Else
                            srcDesc = zm.sources_cn(i).desc
                        End If

                        ' The id is copied from the source itself. Callers should address a source
                        ' by this id, not by its position in this array.
                        srcs(srcs.Length - 1) = New AudioSource(zm.sources_cn(i).id, srcName, srcDesc, zm.sources_cn(i).gain, zm.sources_cn(i).mute)
                    Next

                End If
                zm = Nothing
            End If

            Return srcs
        End Get
    End Property

    ''' <summary>
    ''' A default property, so bridge(zoneId) reads or writes a zone volume. The getter reads
    ''' the cached configuration at zone id - 1 because ids are 1-based. The setter sends to the
    ''' device and throws with the result state text on failure.
    ''' </summary>
    Default Public Property ZoneVolume(zoneId As UInt16, Optional wait As Boolean = False) As SByte
        Get
            If NEOref.NeoConfig.zm.zones Is Nothing Then
                ' This check needs NEOref to be set. A missing device fails with
                ' NullReferenceException before reaching it.
                Throw New VASbridgeException(My.Resources.ExTxtNoZones)
            End If

            ' Or evaluates both comparisons. With four zones, ids 1 to 4 pass and id 3 reads
            ' zones(2), while ids 0 and 5 throw ExTxtZoneDoesntExist.
            If zoneId < 1 Or zoneId > NEOref.NeoConfig.zm.zones.Length Then
                Throw New VASbridgeException(My.Resources.ExTxtZoneDoesntExist)
            End If

            ' Reads the cached configuration only. No request goes to the device.
            Return NEOref.NeoConfig.zm.zones(zoneId - 1).gain
        End Get
        Set(value As SByte)
            If NEOref.NeoConfig.zm.zones Is Nothing Then
                Throw New VASbridgeException(My.Resources.ExTxtNoZones)
            End If

            ' The id is checked against the last known zone list before anything is sent, so the
            ' device never sees an id that the cache doesn't have.
            If zoneId < 1 Or zoneId > NEOref.NeoConfig.zm.zones.Length Then
                Throw New VASbridgeException(My.Resources.ExTxtZoneDoesntExist)
            End If

            ' The library returns a Collection whose "state" item holds an NEO_RESULT. The wait
            ' flag is passed through unchanged.
            Dim tmpRes As Collection = NEOref.foSetZoneVolume(zoneId, value, wait)
            If tmpRes("state") <> NEO240EN.NEO_RESULT.OK Then
                ' Any state other than OK, not just a failure code, is raised with the state's
                ' text as the message.
                Throw New VASbridgeException(tmpRes("state").ToString)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same checks and result handling as ZoneVolume, for the mute flag, using foSetZoneMute.
    ''' </summary>
    Public Property ZoneMute(zoneId As UInt16, Optional wait As Boolean = False) As Boolean
        Get
            If NEOref.NeoConfig.zm.zones Is Nothing Then
                Throw New VASbridgeException(My.Resources.ExTxtNoZones)
            End If

            If zoneId < 1 Or zoneId > NEOref.NeoConfig.zm.zones.Length Then
                Throw New VASbridgeException(My.Resources.ExTxtZoneDoesntExist)
            End If

            ' Reads the cached flag, with the same 1-based id to array index mapping.
            Return NEOref.NeoConfig.zm.zones(zoneId - 1).mute
        End Get
        Set(value As Boolean)
            If NEOref.NeoConfig.zm.zones Is Nothing Then
                Throw New VASbridgeException(My.Resources.ExTxtNoZones)
            End If

            If zoneId < 1 Or zoneId > NEOref.NeoConfig.zm.zones.Length Then
                Throw New VASbridgeException(My.Resources.ExTxtZoneDoesntExist)
            End If

            Dim tmpRes As Collection = NEOref.foSetZoneMute(zoneId, value, wait)
            If tmpRes("state") <> NEO240EN.NEO_RESULT.OK Then
                Throw New VASbridgeException(tmpRes("state").ToString)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the configured source, not effectiveSource, so on firmware 121 and later
    ''' it can differ from the type that ZonesInfo reports.
    ''' </summary>
    Public Property ZoneSource(zoneId As UInt16, Optional wait As Boolean = False) As Byte
        Get
            If NEOref.NeoConfig.zm.zones Is Nothing Then
                Throw New VASbridgeException(My.Resources.ExTxtNoZones)
            End If

            If zoneId < 1 Or zoneId > NEOref.NeoConfig.zm.zones.Length Then
                Throw New VASbridgeException(My.Resources.ExTxtZoneDoesntExist)
            End If

            Return NEOref.NeoConfig.zm.zones(zoneId - 1).source
        End Get
        Set(value As Byte)
            If NEOref.NeoConfig.zm.zones Is Nothing Then
                Throw New VASbridgeException(My.Resources.ExTxtNoZones)
            End If

            If zoneId < 1 Or zoneId > NEOref.NeoConfig.zm.zones.Length Then
                Throw New VASbridgeException(My.Resources.ExTxtZoneDoesntExist)
            End If

            ' Only the zone id is checked here. The source value is sent to foSetZoneRoute as
            ' given.
            Dim tmpRes As Collection = NEOref.foSetZoneRoute(zoneId, value, wait)
            If tmpRes("state") <> NEO240EN.NEO_RESULT.OK Then
                Throw New VASbridgeException(tmpRes("state").ToString)
            End If
        End Set
    End Property

    ''' <summary>
    ''' srcId is a Byte, so every id from 0 to 255 falls into one of the three branches below.
    ''' </summary>
    Public Property SourceVolume(srcId As Byte, Optional wait As Boolean = False) As SByte
        Get
            Dim value As SByte

            ' Ids below 9 are local sources at index id - 1. Ids 9 up to 100 are CobraNet
            ' sources at index id - 9; for example, id 12 reads sources_cn(3) and needs a
            ' Length of at least 4. Ids of 101 and above throw. The bound is
            ' ZONE_MANAGER_FIRST_SOURCE_HIDDEN (101), not COBRANET_LAST_SOURCE (64).
            If srcId < COBRANET_FIRST_SOURCE Then
                If NEOref.NeoConfig.zm.sources Is Nothing Then
                    Throw New VASbridgeException(My.Resources.ExTxtNoSources)
                End If

                ' Id 0 lands in this branch and is refused here as a source that doesn't exist.
                If srcId < 1 Or srcId > NEOref.NeoConfig.zm.sources.Length Then
                    Throw New VASbridgeException(My.Resources.ExTxtSourceDoesntExist)
                End If

                value = NEOref.NeoConfig.zm.sources(srcId - 1).gain

            ElseIf srcId < NEO240EN.ZONE_MANAGER_FIRST_SOURCE_HIDDEN Then
                If NEOref.NeoConfig.zm.sources_cn Is Nothing Then
                    Throw New VASbridgeException(My.Resources.ExTxtNoCobranetSources)
                End If

                ' No lower bound is needed, since this branch starts at COBRANET_FIRST_SOURCE. The
                ' index counts hidden entries, so it need not match a position in
                ' CobranetSourcesInfo.
                If srcId - COBRANET_FIRST_SOURCE + 1 > NEOref.NeoConfig.zm.sources_cn.Length Then
                    Throw New VASbridgeException(My.Resources.ExTxtCobranetSourceDoesntExist)
                End If

                value = NEOref.NeoConfig.zm.sources_cn(srcId - COBRANET_FIRST_SOURCE).gain

            Else
                ' Ids from ZONE_MANAGER_FIRST_SOURCE_HIDDEN upward are refused, even when a list
                ' exists.
                Throw New VASbridgeException(My.Resources.ExTxtSourceDoesntExist)
            End If
            Return value
        End Get
        Set(value As SByte)
            ' Ids of 101 and above throw, as in the getter.
            If srcId < COBRANET_FIRST_SOURCE Then
                If NEOref.NeoConfig.zm.sources Is Nothing Then
                    Throw New VASbridgeException(My.Resources.ExTxtNoSources)
                End If

                ' Id 0 and ids past the end of the local list are refused before the device is
                ' contacted.
                If srcId < 1 Or srcId > NEOref.NeoConfig.zm.sources.Length Then
                    Throw New VASbridgeException(My.Resources.ExTxtSourceDoesntExist)
                End If

                ' Both ranges pass srcId unchanged to the library. The local/CobraNet split
                ' only selects which list is checked.
                Dim tmpRes As Collection = NEOref.foSetSourceVolume(srcId, value, wait)
                If tmpRes("state") <> NEO240EN.NEO_RESULT.OK Then
                    ' Any state other than OK is thrown with its text, as in the zone setters.
                    Throw New VASbridgeException(tmpRes("state").ToString)
                End If
            ElseIf srcId < NEO240EN.ZONE_MANAGER_FIRST_SOURCE_HIDDEN Then
                If NEOref.NeoConfig.zm.sources_cn Is Nothing Then
                    Throw New VASbridgeException(My.Resources.ExTxtNoCobranetSources)
                End If

                ' The CobraNet list's Length bounds the id, hidden entries included, before the
                ' unchanged srcId is sent.
                If srcId - COBRANET_FIRST_SOURCE + 1 > NEOref.NeoConfig.zm.sources_cn.Length Then
                    Throw New VASbridgeException(My.Resources.ExTxtCobranetSourceDoesntExist)
                End If

                Dim tmpRes As Collection = NEOref.foSetSourceVolume(srcId, value, wait)
                If tmpRes("state") <> NEO240EN.NEO_RESULT.OK Then
                    Throw New VASbridgeException(tmpRes("state").ToString)
                End If
            Else
                Throw New VASbridgeException(My.Resources.ExTxtSourceDoesntExist)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same id ranges and checks as SourceVolume.
    ''' </summary>
    Public Property SourceMute(srcId As Byte, Optional wait As Boolean = False) As Boolean
        Get
            Dim value As Boolean

            If srcId < COBRANET_FIRST_SOURCE Then
                If NEOref.NeoConfig.zm.sources Is Nothing Then
                    Throw New VASbridgeException(My.Resources.ExTxtNoSources)
                End If

                If srcId < 1 Or srcId > NEOref.NeoConfig.zm.sources.Length Then
                    Throw New VASbridgeException(My.Resources.ExTxtSourceDoesntExist)
                End If

                ' Reads the cached mute flag of the local source at index id - 1.
                value = NEOref.NeoConfig.zm.sources(srcId - 1).mute

            ElseIf srcId < NEO240EN.ZONE_MANAGER_FIRST_SOURCE_HIDDEN Then
                If NEOref.NeoConfig.zm.sources_cn Is Nothing Then
                    Throw New VASbridgeException(My.Resources.ExTxtNoCobranetSources)
                End If

                If srcId - COBRANET_FIRST_SOURCE + 1 > NEOref.NeoConfig.zm.sources_cn.Length Then
                    Throw New VASbridgeException(My.Resources.ExTxtCobranetSourceDoesntExist)
                End If

                ' Same CobraNet index as SourceVolume: id minus COBRANET_FIRST_SOURCE.
                value = NEOref.NeoConfig.zm.sources_cn(srcId - COBRANET_FIRST_SOURCE).mute

            Else
                Throw New VASbridgeException(My.Resources.ExTxtSourceDoesntExist)
            End If
            Return value
        End Get
        Set(value As Boolean)
            If srcId < COBRANET_FIRST_SOURCE Then
                If NEOref.NeoConfig.zm.sources Is Nothing Then
                    Throw New VASbridgeException(My.Resources.ExTxtNoSources)
                End If

                If srcId < 1 Or srcId > NEOref.NeoConfig.zm.sources.Length Then
                    Throw New VASbridgeException(My.Resources.ExTxtSourceDoesntExist)
                End If

                ' foSetSourceMute receives srcId unchanged, the same as foSetSourceVolume.
                Dim tmpRes As Collection = NEOref.foSetSourceMute(srcId, value, wait)
                If tmpRes("state") <> NEO240EN.NEO_RESULT.OK Then
                    Throw New VASbridgeException(tmpRes("state").ToString)
                End If
            ElseIf srcId < NEO240EN.ZONE_MANAGER_FIRST_SOURCE_HIDDEN Then
                If NEOref.NeoConfig.zm.sources_cn Is Nothing Then
                    Throw New VASbridgeException(My.Resources.ExTxtNoCobranetSources)
                End If

                If srcId - COBRANET_FIRST_SOURCE + 1 > NEOref.NeoConfig.zm.sources_cn.Length Then
                    Throw New VASbridgeException(My.Resources.ExTxtCobranetSourceDoesntExist)
                End If

                ' Same result handling as the local branch. Only the list that was checked is
                ' different.
                Dim tmpRes As Collection = NEOref.foSetSourceMute(srcId, value, wait)
                If tmpRes("state") <> NEO240EN.NEO_RESULT.OK Then
                    Throw New VASbridgeException(tmpRes("state").ToString)
                End If
            Else
                Throw New VASbridgeException(My.Resources.ExTxtSourceDoesntExist)
            End If
        End Set
    End Property

    Public ReadOnly Property ActiveEvents As Byte()
        Get
            ' A new empty array is built on each call, so callers who get it can't affect one
            ' another.
            Dim noEvents() As Byte = {}

            ' Returns the configuration's own array, not a copy. When not connected or no list
            ' is known, an empty array is returned.
            If NEOref IsNot Nothing AndAlso NEOref.Connected AndAlso NEOref.NeoConfig.events.eActive IsNot Nothing Then
                Return NEOref.NeoConfig.events.eActive
            Else
                Return noEvents
            End If
        End Get
    End Property

    Public ReadOnly Property RunningEvents As Byte()
        Get
            Dim noEvents() As Byte = {}

            ' Same rules as ActiveEvents, for the events now in execution. When connected, the
            ' configuration's own array is returned.
            If NEOref IsNot Nothing AndAlso NEOref.Connected AndAlso NEOref.NeoConfig.events.eInExecution IsNot Nothing Then
                Return NEOref.NeoConfig.events.eInExecution
            Else
                Return noEvents
            End If
        End Get
    End Property

    Public ReadOnly Property UdpTriggersInfo As TriggerUDP()
        Get
            ' Empty when not connected or when no triggers are installed, and it grows one slot
            ' for each match.
            Dim triggers() As TriggerUDP = New TriggerUDP() {}
            If NEOref IsNot Nothing AndAlso NEOref.Connected Then

                With NEOref.NeoConfig.events
                    If .tInstalled IsNot Nothing Then
                        For i As Integer = 0 To .tInstalled.Length - 1
                            ' Only installed triggers whose code starts with "U" and that are
                            ' in use are returned, in installed order.
                            If .tInstalled(i).code.StartsWith("U") AndAlso .tInstalled(i).in_use Then
                                ' fDecodeTrigger turns the installed entry into the UDP command
                                ' form, whose fields, text and binary command included, are copied
                                ' into TriggerUDP.
                                Dim udpTrigger As NEO240EN.sT_Trigger_COMMAND_UDP = NEO240EN.fDecodeTrigger(.tInstalled(i))
                                ' Adds one slot at the end and keeps earlier triggers. The next
                                ' line fills the new last slot.
                                ReDim Preserve triggers(triggers.Length) 'append
                                triggers(triggers.Length - 1) = New TriggerUDP(udpTrigger.id, udpTrigger.name, udpTrigger.code, udpTrigger.desc, udpTrigger.is_text_cmd, udpTrigger.cmd_text, udpTrigger.cmd_bin)
                            End If
                        Next
                    End If
                End With
            End If

            ' The order matches tInstalled with unused and non-U entries removed, so a position in
            ' the result is not an index into tInstalled.
            Return triggers
        End Get
    End Property

#End Region

End Class
