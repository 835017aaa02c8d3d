' Wraps a NEO240EN device object behind a small API of zone and source volume, mute, routing,
' vumeter and UDP-trigger calls, and maps the library's result collections onto ERR_CODES.
' fConnect creates the device object, enables a chosen set of parameter-sync groups, opens a UDP
' socket to the same address and starts a one-second timer. pDisconnect and Dispose tear these
' down again. Most methods use NEOref directly, so callers must connect first. The timer rebuilds
' per-zone gain limits from the device's output configuration and raises evOnDate whenever a limit
' changes. evOnDate is also raised whenever the device object signals data_On_Date.
Imports System.Net
Imports System.Threading
Imports MELDAREL.Tools
Imports NEO240_DLL

Partial Public Class VASbridge
    Implements IDisposable

#Region "Constants"

    '/**	The first COBRANET source id	*/
    Public Const COBRANET_FIRST_SOURCE As Integer = 9

    '/**	The Length of COBRANET_SOURCES array	*/
    Public Const COBRANET_SOURCES_LENGTH As Integer = 56

    '/**	The Maximum COBRANET source id	*/
    Public Const COBRANET_LAST_SOURCE As Integer = COBRANET_FIRST_SOURCE + COBRANET_SOURCES_LENGTH - 1

    '/** Zone default max volume	*/
    Public Const ZONE_DEFAULT_MAX_VOL As SByte = 100

    '/** Zone default min volume	*/
    Public Const ZONE_DEFAULT_MIN_VOL As SByte = -100

    '/** Input default max volume	*/
    Public Const INPUT_DEFAULT_MAX_VOL As SByte = 10

    '/** Input default min volume	*/
    Public Const INPUT_DEFAULT_MIN_VOL As SByte = -100

#End Region

#Region "Type"

    ''' <summary>
    ''' The standalone codes are one below their networked counterparts (0/1 and 8/9), and UNKNOWN
    ''' is 255 so it still fits the Byte returned by fGetModelCode.
    ''' </summary>
    Public Enum DEVICE_MODEL_CODES As Integer
        UNKNOWN = 255
        NEO8060 = 1
        NEO8060standalone = 0
        NEO8120 = 9
        NEO8120standalone = 8
    End Enum

    ''' <summary>
    ''' OK is the only positive value, so a caller can treat any negative result as a failure.
    ''' fParseNEOerror produces only OK, EMG_ACTIVE, NOT_CONNECTED, TIMEOUT, FORBIDDEN and ERR.
    ''' </summary>
    Public Enum ERR_CODES As SByte
        OK = 1
        ERR = -1
        EMG_ACTIVE = -2
        WRONG_PARAMETERS = -3
        WRONG_IP_ADDRESS = -4
        NOT_CONNECTED = -5
        TIMEOUT = -6
        FORBIDDEN = -7

        PARAMETERS = -6
    End Enum

    ''' <summary>
    ''' Read-only snapshot of one zone: all state is fixed by the constructor, so a changed zone is
    ''' seen only by building a new instance. Note that the constructor takes gainMin before
    ''' gainMax.
    ''' </summary>
    Public Class Zone

        Public Enum eSourceType
            None = 0
            BGM = 1
            MSG = 2
            MicPA = 3
            MicPTT = 4
            EVAC = 5
        End Enum

        Private _id As UInt16, _name, _description As String
        Private _source As Byte, _effectivesource As Byte, _gain As SByte, _mute As Boolean, _emg As Boolean, _flt As Boolean, _disarmed As Boolean, _sourceType As eSourceType
        Private _gainMax As SByte, _gainMin As SByte
        Public Sub New(id As UInt16, name As String, desc As String, source As Byte, effectivesource As Byte, gainMin As SByte, gainMax As SByte, gain As SByte, mute As Boolean, emg As Boolean, flt As Boolean, disarmed As Boolean, srcType As eSourceType)
            _id = id
            _name = name
            _description = desc
            _source = source
            _effectivesource = effectivesource
            _gain = gain
            _mute = mute
            _emg = emg
            _flt = flt
            _disarmed = disarmed
            _sourceType = srcType
            _gainMax = gainMax
            _gainMin = gainMin
        End Sub
        Public ReadOnly Property Id As UInt16
            Get
                Return _id
            End Get
        End Property
        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property
        Public ReadOnly Property Description As String
            Get
                Return _description
            End Get
        End Property
        Public ReadOnly Property Source As Byte
            Get
                Return _source
            End Get
        End Property
        Public ReadOnly Property SourceType As eSourceType
            Get
                Return _sourceType
            End Get
        End Property
        Public ReadOnly Property EffectiveSource As Byte
            Get
                Return _effectivesource
            End Get
        End Property
        Public ReadOnly Property Gain As SByte
            Get
                Return _gain
            End Get
        End Property
        Public ReadOnly Property GainMax As SByte
            Get
                Return _gainMax
            End Get
        End Property
        Public ReadOnly Property GainMin As SByte
            Get
                Return _gainMin
            End Get
        End Property
        Public ReadOnly Property Mute As Boolean
            Get
                Return _mute
            End Get
        End Property
        Public ReadOnly Property EMG As Boolean
            Get
                Return _emg
            End Get
        End Property
        Public ReadOnly Property FLT As Boolean
            Get
                Return _flt
            End Get
        End Property
        Public ReadOnly Property DIS As Boolean
            Get
                Return _disarmed
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Read-only snapshot of one audio source; values are set once in the constructor and never
    ''' updated.
    ''' </summary>
    Public Class AudioSource

        Private _id As Byte, _name, _description As String
        Private _gain As SByte, _mute As Boolean
        Public Sub New(id As Byte, name As String, desc As String, gain As SByte, mute As Boolean)
            _id = id
            _name = name
            _description = desc
            _gain = gain
            _mute = mute
        End Sub
        Public ReadOnly Property Id As Byte
            Get
                Return _id
            End Get
        End Property
        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property
        Public ReadOnly Property Description As String
            Get
                Return _description
            End Get
        End Property
        Public ReadOnly Property Gain As SByte
            Get
                Return _gain
            End Get
        End Property
        Public ReadOnly Property Mute As Boolean
            Get
                Return _mute
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Immutable identity and description of a trigger; subclasses add the payload.
    ''' </summary>
    Public Class Trigger
        Private _id As Byte, _name, _code, _desc As String
        Public Sub New(id As Byte, name As String, code As String, desc As String)
            _id = id
            _name = name
            _code = code
            _desc = desc
        End Sub
        Public ReadOnly Property Id As Byte
            Get
                Return _id
            End Get
        End Property
        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property
        Public ReadOnly Property Code As String
            Get
                Return _code
            End Get
        End Property
        Public ReadOnly Property Description As String
            Get
                Return _desc
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Carries both a text and a byte payload together with the IsTxtCmd flag, matching the two UDP
    ''' send methods of the bridge.
    ''' </summary>
    Public Class TriggerUDP
        Inherits Trigger

        Private _isTxt As Boolean, _txtCmd As String, _binCmd As Byte()
        Public Sub New(id As Byte, name As String, code As String, desc As String, isTxt As Boolean, txtCmd As String, binCmd As Byte())
            MyBase.New(id, name, code, desc)
            _isTxt = isTxt
            _txtCmd = txtCmd
            _binCmd = binCmd
        End Sub
        Public ReadOnly Property IsTxtCmd As Boolean
            Get
                Return _isTxt
            End Get
        End Property
        Public ReadOnly Property TxtCmd As String
            Get
                Return _txtCmd
            End Get
        End Property
        Public ReadOnly Property BinCmd As Byte()
            Get
                Return _binCmd
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Thrown by the UDP send methods, with the original exception as the inner exception.
    ''' </summary>
    Public Class VASbridgeException
        Inherits Exception

        Public Sub New()
        End Sub

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised from two places: hOnDate forwards the device object's data_On_Date, and the limits
    ''' timer raises it when any zone limit changes.
    ''' </summary>
    Public Event evOnDate()

#End Region

#Region "Members"

    ''' <summary>
    ''' Remote port of the command-trigger socket created in fConnect.
    ''' </summary>
    Private Const UDP_TRIGGER_REMOTE_PORT As Integer = 62000
    Private Const TIMER_ZONE_LIMITS As Integer = 1000 'msec

    ''' <summary>
    ''' Created only after a successful device connection, so it is Nothing while disconnected or
    ''' after a failed fConnect.
    ''' </summary>
    Private socketUdpCommandTrigger As UDP
    ''' <summary>
    ''' Declared WithEvents so that tmrZoneSetVolLimits_Elapsed is wired through Handles; the
    ''' Elapsed handler runs on a thread-pool thread.
    ''' </summary>
    Private WithEvents tmrZoneSetVolLimits As Timers.Timer
    ''' <summary>
    ''' Start as empty arrays and get their real size, ZM_MAX_ZONES_COUNT, in the constructor. Index
    ''' i holds the limit for zone id i + 1.
    ''' </summary>
    Private zoneMaxVols() As SByte = New SByte(-1) {}
    Private zoneMinVols() As SByte = New SByte(-1) {}
    Private _workingPath As String = String.Empty
    ''' <summary>
    ''' Set only after a successful connect and cleared by pDisconnect.
    ''' </summary>
    Private _ip As String = String.Empty
    Private disposedValue As Boolean

#End Region

#Region "Properties"

    ''' <summary>
    ''' The setter forwards to the current device object, and fConnect passes WorkingPath on to
    ''' the instance it creates.
    ''' </summary>
    Public Property WorkingPath As String
        Get
            Return _workingPath
        End Get
        Set(ByVal value As String)
            _workingPath = value
            If NEOref IsNot Nothing Then
                NEOref.NEOLDAWorkingPath = value
            End If
        End Set
    End Property

#End Region

#Region "Initialize & Terminate "

    ''' <summary>
    ''' Both limit arrays start zero-filled. On the first timer run any zone whose computed limit is
    ''' not 0 therefore counts as changed. The timer is configured here but only started by a
    ''' successful fConnect.
    ''' </summary>
    Public Sub New()
        zoneMaxVols = New SByte(NEO240EN.ZM_MAX_ZONES_COUNT - 1) {}
        zoneMinVols = New SByte(NEO240EN.ZM_MAX_ZONES_COUNT - 1) {}
        tmrZoneSetVolLimits = New Timers.Timer
        tmrZoneSetVolLimits.Interval = TIMER_ZONE_LIMITS
        tmrZoneSetVolLimits.AutoReset = True
    End Sub

    ''' <summary>
    ''' The order is socket, then device object, then timer. disposedValue is set even when
    ''' disposing is False, so a later Dispose(True) releases nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                If socketUdpCommandTrigger IsNot Nothing Then
                    socketUdpCommandTrigger.Close()
                    socketUdpCommandTrigger = Nothing
                End If

                If NEOref IsNot Nothing Then
                    NEOref.pClose()
                    NEOref = Nothing
                End If

                If tmrZoneSetVolLimits IsNot Nothing Then
                    tmrZoneSetVolLimits.Stop()
                    tmrZoneSetVolLimits.Close()
                    tmrZoneSetVolLimits.Dispose()
                    tmrZoneSetVolLimits = Nothing
                End If
            End If
        End If
        disposedValue = True
    End Sub

    ''' <summary>
    ''' Suppresses finalization, so Dispose(False) is never reached through a finalizer.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns WRONG_IP_ADDRESS when ip is not a literal IP address, so no name resolution is
    ''' attempted. Any exception, including one thrown by the library during connect, becomes ERR.
    ''' </summary>
    Public Function fConnect(ip As String, Optional connectionTag As String = Nothing) As ERR_CODES
        Dim err As ERR_CODES = ERR_CODES.OK
        Dim tmp_res As New Collection

        Try
            ' A reconnect releases the previous device object and trigger socket before the new
            ' address is parsed, so after a failed reconnect the old connection is gone.
            If NEOref IsNot Nothing Then
                NEOref.Dispose()
                NEOref = Nothing
            End If
            If socketUdpCommandTrigger IsNot Nothing Then
                socketUdpCommandTrigger.Close()
                socketUdpCommandTrigger = Nothing
            End If

            Dim addr As IPAddress = Nothing
            If IPAddress.TryParse(ip, addr) Then

                NEOref = New NEO240EN
                ' WorkingPath must be set before fConnect for it to reach the new device object
                ' here; setting it later also forwards it through the property setter.
                If _workingPath <> String.Empty Then NEOref.NEOLDAWorkingPath = _workingPath
                NEOref.foSetTimeAutoUpdateEnable(False)

                ' The handler is attached before foConnect, so data_On_Date can reach evOnDate
                ' even while the connection is still being set up.
                AddHandler NEOref.data_On_Date, AddressOf hOnDate

                ' The library reports its outcome as a Collection whose "state" item
                ' fParseNEOerror turns into an ERR_CODES value.
                tmp_res = NEOref.foConnect(ip, 60000, False, connectionTag)
                NEOref.foSetUdpClientRuntimeMode(True)

                err = fParseNEOerror(tmp_res)

                ' The address, sync groups, online mode, UDP socket and timer are set up only on
                ' success. On failure NEOref stays assigned but unconnected, and pDisconnect
                ' handles that case.
                If err = ERR_CODES.OK Then
                    _ip = ip

                    ' Sync is first switched off as a whole, then enabled again group by group.
                    NEOref.SetParameterSyncEnable(NEO240EN.NEO_DATA_VERSIONS.ALL_PARS__VALUE, False)
                    ' The groups enabled here cover zones, event-manager commands, vumeters,
                    ' routing, message mixes and source and system status.
                    NEOref.SetParameterSyncEnable(NEO240EN.NEO_DATA_VERSIONS.ZONES_MANAGER__VALUE, True)
                    NEOref.SetParameterSyncEnable(NEO240EN.NEO_DATA_VERSIONS.EVENT_MANAGER_COMMANDS__VALUE, True)
                    NEOref.SetParameterSyncEnable(NEO240EN.NEO_DATA_VERSIONS.VUMETERS_VALUES_VALUE, True)
                    NEOref.SetParameterSyncEnable(NEO240EN.NEO_DATA_VERSIONS.ZONES_NIGHTMODE__VALUE, True)
                    NEOref.SetParameterSyncEnable(NEO240EN.NEO_DATA_VERSIONS.ZONES_VTX__VALUE, True)
                    NEOref.SetParameterSyncEnable(NEO240EN.NEO_DATA_VERSIONS.ZONES_DTX__VALUE, True)
                    NEOref.SetParameterSyncEnable(NEO240EN.NEO_DATA_VERSIONS.ZONES_ROUTING__VALUE, True)
                    NEOref.SetParameterSyncEnable(NEO240EN.NEO_DATA_VERSIONS.MESSAGE_MIXES_ACTIVE__VALUE, True)
                    NEOref.SetParameterSyncEnable(NEO240EN.NEO_DATA_VERSIONS.ACSI_MODE__VALUE, True)
                    NEOref.SetParameterSyncEnable(NEO240EN.NEO_DATA_VERSIONS.SOURCES_STATUS__VALUE, True)
                    NEOref.SetParameterSyncEnable(NEO240EN.NEO_DATA_VERSIONS.SYSTEM_STATUS__VALUE, True)

                    NEOref.pSetOnline(False, 0, 0, 140)
                    NEOref.startVumetersRead(False)

                    ' The trigger socket targets the device's own address, so commands sent
                    ' through pSendUdpTextCmd and pSendUdpBinCmd go to the connected device.
                    socketUdpCommandTrigger = New UDP
                    socketUdpCommandTrigger.RemoteHost = ip
                    socketUdpCommandTrigger.RemotePort = UDP_TRIGGER_REMOTE_PORT
                    AddHandler socketUdpCommandTrigger.DataArrival, AddressOf hSocketUdpDataArrival
                    socketUdpCommandTrigger.Bind()

                    ' The limits timer needs NEOref.NeoConfig, so it is started only once the
                    ' connection has succeeded.
                    tmrZoneSetVolLimits.Start()
                End If
            Else
                err = ERR_CODES.WRONG_IP_ADDRESS
            End If

        Catch ex As Exception
            err = ERR_CODES.ERR
        End Try

        Return err
    End Function

    ''' <summary>
    ''' Does nothing when no device object exists, so calling it twice or before fConnect is
    ''' harmless. The timer is stopped before NEOref is cleared, because the Elapsed handler reads
    ''' NEOref.
    ''' </summary>
    Public Sub pDisconnect()
        If NEOref IsNot Nothing Then
            tmrZoneSetVolLimits.Stop()
            RemoveHandler NEOref.data_On_Date, AddressOf hOnDate
            NEOref.pClose()
            NEOref = Nothing
            _ip = String.Empty

            ' After a failed fConnect the device object exists but the trigger socket does not.
            If socketUdpCommandTrigger IsNot Nothing Then socketUdpCommandTrigger.Close()
            socketUdpCommandTrigger = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Shared, so it works without a connection. A result state other than OK, or any exception,
    ''' yields 255 (UNKNOWN).
    ''' </summary>
    Public Shared Function fGetModelCode(fwVer As String) As Byte
        Dim retVal As Integer = DEVICE_MODEL_CODES.UNKNOWN

        Try
            Dim tmpRes As Collection = NEO240EN.foGetNeoModelCodeFromApVer(fwVer, retVal)
            If tmpRes("state") <> NEO240EN.NEO_RESULT.OK Then
                retVal = DEVICE_MODEL_CODES.UNKNOWN
            End If
        Catch ex As Exception
            retVal = DEVICE_MODEL_CODES.UNKNOWN
        End Try

        Return retVal
    End Function

    ''' <summary>
    ''' Returns a new list on each call, built from ZonesInfo, so changing the list does not change
    ''' the bridge.
    ''' </summary>
    Public Function fGetZoneList() As List(Of Zone)
        Return ZonesInfo.ToList
    End Function

    ''' <summary>
    ''' vum is preset to -100 and reset to -100 on any failure or exception. When NEOref is Nothing
    ''' the call returns OK with -100, so callers cannot tell "no device" from a silent zone.
    ''' </summary>
    Public Function fGetZoneVumeter(id As UInt16, ByRef vum As SByte) As ERR_CODES
        Dim err As ERR_CODES = ERR_CODES.OK
        vum = -100

        On Error GoTo Err_section

        If NEOref IsNot Nothing Then

            err = fParseNEOerror(NEOref.foGetZoneVumeter(id, vum))
            If err <> ERR_CODES.OK Then vum = -100

        End If

        Return err

' Reached through On Error GoTo for any run-time error in the body above.
Err_section:

        vum = -100
        Return ERR_CODES.ERR

    End Function

    ''' <summary>
    ''' Sends one mute command per zone without waiting. An exception for one zone is swallowed so
    ''' the remaining zones are still sent, and the result is always OK, even for empty input or no
    ''' connection.
    ''' </summary>
    Public Function fSetZonesMute(znIds() As UInt16, mute As Boolean) As ERR_CODES
        If znIds IsNot Nothing AndAlso znIds.Length <> 0 Then
            For i As Integer = 0 To znIds.Length - 1
                Try
                    NEOref.foSetZoneMute(znIds(i), mute, False)
                Catch ex As Exception
                End Try
            Next
        End If

        Return ERR_CODES.OK
    End Function

    ''' <summary>
    ''' Routes every zone to the same source in a single multi-route call. Example: znIds {2, 5, 7}
    ''' with srcId 12 sends srcIds {12, 12, 12}. Nothing or empty input returns ERR.
    ''' </summary>
    Public Function fSetZonesRoute(znIds() As UInt16, srcId As Byte, Optional wait As Boolean = False) As ERR_CODES
        Dim err As ERR_CODES = ERR_CODES.ERR
        If (znIds IsNot Nothing) AndAlso (znIds.Length <> 0) Then

            'Build source array
            Dim srcIds() As Byte = {}

            ' ReDim to Length - 1 gives an array with exactly one element per zone id.
            ReDim srcIds(znIds.Length - 1)

            For i As Integer = 0 To srcIds.Length - 1
                srcIds(i) = srcId
            Next

            'Call a route multi zones command with "wait" parameter
            Try
                ' Only a returned state of OK counts as success. Any other state, or an exception
                ' such as one from a missing connection, leaves ERR.
                If NEOref.foSetZoneMultiRoute(znIds, srcIds, wait)("state") = NEO240EN.NEO_RESULT.OK Then
                    err = ERR_CODES.OK
                End If
            Catch ex As Exception
                err = ERR_CODES.ERR
            End Try
        End If

        Return err
    End Function

    ''' <summary>
    ''' Applies one volume to all listed zones in a single call, by expanding zVolume into an array
    ''' of the same length as zIds. Nothing or empty ids return ERR.
    ''' </summary>
    Public Function fSetZonesVolume(zIds As UInt16(), zVolume As SByte, Optional wait As Boolean = False) As ERR_CODES
        Dim err As ERR_CODES = ERR_CODES.ERR

        Try
            If zIds Is Nothing Then Exit Try
            If zIds.Length = 0 Then Exit Try

            Dim znVols As SByte() = {}

            ReDim znVols(zIds.Length - 1)

            For i As Integer = 0 To znVols.Length - 1
                znVols(i) = zVolume
            Next

            If NEOref.foSetZoneVolume(zIds, znVols, wait)("state") = NEO240EN.NEO_RESULT.OK Then
                err = ERR_CODES.OK
            End If

        Catch ex As Exception
            err = ERR_CODES.ERR
        End Try

        Return err
    End Function

    ''' <summary>
    ''' Ids and volumes are paired by index and must have equal, non-zero lengths, otherwise ERR is
    ''' returned without any device call.
    ''' </summary>
    Public Function fSetZonesVolume(zIds As UInt16(), zVolumes As SByte(), Optional wait As Boolean = False) As ERR_CODES
        Dim err As ERR_CODES = ERR_CODES.ERR

        Try
            If zIds Is Nothing Then Exit Try
            If zVolumes Is Nothing Then Exit Try
            If zIds.Length = 0 Or zVolumes.Length = 0 Then Exit Try
            If zIds.Length <> zVolumes.Length Then Exit Try

            'Get ids list
            For i As Integer = 0 To zIds.Length - 1
                ' Cuts both arrays at the first id above ZoneCount, so later ids are dropped even
                ' if valid. Example: with ZoneCount 32, ids {1, 2, 40, 3} become {1, 2}. If the
                ' first id is too high, both arrays become empty. ReDim on these ByVal parameters
                ' rebinds only the local variables, so the caller's arrays stay as they were.
                If zIds(i) > ZoneCount Then
                    ReDim Preserve zIds(i - 1)
                    ReDim Preserve zVolumes(i - 1)
                    Exit For
                End If
            Next

            ' The possibly shortened arrays are still sent in one call; the result depends only on
            ' the returned state.
            If NEOref.foSetZoneVolume(zIds, zVolumes, wait)("state") = NEO240EN.NEO_RESULT.OK Then
                err = ERR_CODES.OK
            End If

        Catch ex As Exception
            err = ERR_CODES.ERR
        End Try

        Return err
    End Function

    ''' <summary>
    ''' Follows the same pattern as fGetZoneVumeter: -100 is the fallback level, and OK is returned
    ''' when there is no device object.
    ''' </summary>
    Public Function fGetSourceVumeter(id As UInt16, ByRef vum As SByte) As ERR_CODES
        Dim err As ERR_CODES = ERR_CODES.OK
        vum = -100

        On Error GoTo Err_section

        If NEOref IsNot Nothing Then

            err = fParseNEOerror(NEOref.foGetSourceVumeter(id, vum))
            If err <> ERR_CODES.OK Then vum = -100

        End If

        Return err

Err_section:

        vum = -100
        Return ERR_CODES.ERR

    End Function

    ''' <summary>
    ''' Each source is muted on its own without waiting. Per-source exceptions are swallowed and the
    ''' result is always OK.
    ''' </summary>
    Public Function fSetSourcesMute(srcIds() As UInt16, mute As Boolean) As ERR_CODES
        If srcIds IsNot Nothing AndAlso srcIds.Length <> 0 Then
            For i As Integer = 0 To srcIds.Length - 1
                Try
                    NEOref.foSetSourceMute(srcIds(i), mute, False)
                Catch ex As Exception
                End Try
            Next
        End If

        Return ERR_CODES.OK
    End Function

    ''' <summary>
    ''' Expands the single volume into an array matching sIds and hands off to the array overload,
    ''' which decides the final result. Nothing or empty ids return ERR.
    ''' </summary>
    Public Function fSetSourcesVolume(sIds() As UInt16, sVolume As SByte, Optional wait As Boolean = False) As ERR_CODES
        Dim err As ERR_CODES = ERR_CODES.ERR
        Try
            If sIds Is Nothing Then Exit Try
            If sIds.Length = 0 Then Exit Try

            'Build sources volume array
            Dim sVols() As SByte = {}

            ReDim sVols(sIds.Length - 1)
            For i As Integer = 0 To sVols.Length - 1
                sVols(i) = sVolume
            Next

            err = fSetSourcesVolume(sIds, sVols, wait)

        Catch ex As Exception
            err = ERR_CODES.ERR
        End Try


        Return err
    End Function

    ''' <summary>
    ''' The result starts as OK, so input that fails the checks below also returns OK. Unlike the
    ''' zone overload, ids are not checked against any count.
    ''' </summary>
    Public Function fSetSourcesVolume(sIds() As UInt16, sVolumes() As SByte, Optional wait As Boolean = False) As ERR_CODES
        Dim err As ERR_CODES = ERR_CODES.OK

        Try
            If sIds Is Nothing Then Exit Try
            If sVolumes Is Nothing Then Exit Try
            If sIds.Length = 0 Or sVolumes.Length = 0 Then Exit Try
            If sIds.Length <> sVolumes.Length Then Exit Try

            'Set volume
            For i As Integer = 0 To sIds.Length - 1
                Try
                    ' One call per source. A non-OK state marks the whole result ERR while the
                    ' loop continues. An exception from a single call is swallowed and does not
                    ' change the result.
                    If NEOref.foSetSourceVolume(sIds(i), sVolumes(i), wait)("state") <> NEO240EN.NEO_RESULT.OK Then err = ERR_CODES.ERR
                Catch ex As Exception
                End Try

            Next

        Catch ex As Exception
            err = ERR_CODES.ERR
        End Try


        Return err
    End Function

    ''' <summary>
    ''' Only acts while the device reports itself connected; otherwise the call silently does
    ''' nothing.
    ''' </summary>
    Public Sub pActivateEventManagerSubscription()
        If NEOref IsNot Nothing AndAlso NEOref.Connected Then
            NEOref.EventManagerActivateSubscription(60)
        End If
    End Sub

    Public Sub pCancelEventManagerSubscription()
        If NEOref IsNot Nothing AndAlso NEOref.Connected Then
            NEOref.EventManagerCancelSubscription()
        End If
    End Sub

    ''' <summary>
    ''' An empty command, or no trigger socket, sends nothing. Send failures are rethrown as
    ''' VASbridgeException with the original exception as inner.
    ''' </summary>
    Public Sub pSendUdpTextCmd(cmd As String)
        Try
            If socketUdpCommandTrigger IsNot Nothing AndAlso cmd <> String.Empty Then
                socketUdpCommandTrigger.SendData(cmd)
            End If
        Catch ex As Exception
            Throw New VASbridgeException(ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' With a socket present, a Nothing array throws when Length is read; that exception is wrapped
    ''' in VASbridgeException like any send failure.
    ''' </summary>
    Public Sub pSendUdpBinCmd(cmd() As Byte)
        Try
            If socketUdpCommandTrigger IsNot Nothing AndAlso cmd.Length > 0 Then
                socketUdpCommandTrigger.SendData(cmd)
            End If
        Catch ex As Exception
            Throw New VASbridgeException(ex.Message, ex)
        End Try

    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Forwards the device object's notification unchanged; subscribed in fConnect and unsubscribed
    ''' in pDisconnect.
    ''' </summary>
    Private Sub hOnDate()
        RaiseEvent evOnDate()
    End Sub

    Private Sub hSocketUdpDataArrival(totalBytes As UInt16)
        Dim rxData As String = String.Empty
        socketUdpCommandTrigger.GetData(rxData)

    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' A "state" value with no matching case, or a Collection without a "state" key, which throws
    ''' and is caught, both yield ERR.
    ''' </summary>
    Private Function fParseNEOerror(neo_error As Collection) As ERR_CODES
        Dim err As ERR_CODES = ERR_CODES.OK
#Disable Warning BC42016 ' Conversion from 'String' to 'SByte' is not supported.

        Try
            Select Case neo_error("state")
                Case NEO240EN.NEO_RESULT.OK

                    err = ERR_CODES.OK

                Case NEO240EN.NEO_RESULT.EMG_ACTIVE

                    err = ERR_CODES.EMG_ACTIVE

                Case NEO240EN.NEO_RESULT.NOT_CONNECTED

                    err = ERR_CODES.NOT_CONNECTED

                Case NEO240EN.NEO_RESULT.TIMEOUT

                    err = ERR_CODES.TIMEOUT

                Case NEO240EN.NEO_RESULT.FORBIDDEN

                    err = ERR_CODES.FORBIDDEN

                ' A failed connection attempt is reported to callers as TIMEOUT, the same code as
                ' a real timeout.
                Case NEO240EN.NEO_RESULT.FAIL_TO_CONNECT

                    err = ERR_CODES.TIMEOUT

                Case Else

                    err = ERR_CODES.ERR

            End Select

            Return err
        Catch ex As Exception
            Return ERR_CODES.ERR
        End Try
    End Function

    ''' <summary>
    ''' Stops the timer while it works and restarts it in Finally, so runs never overlap, even when
    ''' one takes longer than the interval.
    ''' </summary>
    Private Sub tmrZoneSetVolLimits_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles tmrZoneSetVolLimits.Elapsed
        Dim bRoutingChanged As Boolean = False

        tmrZoneSetVolLimits.Stop()

        Try
            ' Without OnDate the run only restarts the timer, so the limits stay as they were
            ' until the data is ready.
            If Not OnDate Then
                Exit Try
            End If

            Dim outputCnt As Integer = NEOref.NeoConfig.zm.outputs.Count

            Dim vtx As New Collection ' Gain Max for each zone
            Dim dtx As New Collection ' Gain Min for each zone
            Dim zLimitMax As SByte
            Dim zLimitMin As SByte
            Dim zId As Integer = 0 ' Zone ID for each VTX/DTX element
            Dim zIdKey As String = String.Empty
            Dim zoneGainMax As SByte
            Dim zoneGainMin As SByte

            ' Each output belongs to a zone, with 0 meaning unassigned. An output's upper limit is
            ' -localGain and its lower limit is -100 - localGain. When several outputs share a
            ' zone, the lowest upper limit and the highest lower limit are kept. Example: outputs
            ' in zone 3 with localGain 5 and -10 give upper limits -5 and 10, so -5 is kept, and
            ' lower limits -105 and -90, so -90 is kept.
            For i As Integer = 0 To outputCnt - 1
                zId = NEOref.NeoConfig.zm.outputs(i).zone
                zIdKey = zId.ToString
                'Check the local GAIN and the zone GAIN
                If zId <> 0 Then
                    zLimitMax = 0 - NEOref.NeoConfig.zm.outputs(i).localGain
                    zLimitMin = ZONE_DEFAULT_MIN_VOL - NEOref.NeoConfig.zm.outputs(i).localGain

                    ' vtx and dtx are always filled together under the same key, so finding a key
                    ' in vtx means dtx has it too.
                    If vtx.Contains(zIdKey) Then
                        'vtx element, Zone key already exists
                        'we keep the minimum value (vtx)
                        If zLimitMax < vtx(zIdKey) Then
                            vtx.Remove(zIdKey)
                            vtx.Add(zLimitMax, zIdKey)
                        End If

                        'dtx element, Zone key already exists
                        'we keep the maximum value (dtx)
                        If zLimitMin > dtx(zIdKey) Then
                            dtx.Remove(zIdKey)
                            dtx.Add(zLimitMin, zIdKey)
                        End If
                    Else
                        'Zone key doesn't exist yet
                        'Add a new zLimit max value for the new the zone
                        '(vtx)
                        vtx.Add(zLimitMax, zIdKey)

                        'Add a new zLimit min value for the new the zone
                        '(dtx)
                        dtx.Add(zLimitMin, zIdKey)
                    End If

                End If
            Next

            zoneGainMax = 0
            zoneGainMin = 0
            ' Zone ids are one-based, so index i is matched with key i + 1.
            For i = 0 To zoneMaxVols.Length - 1
                zIdKey = (i + 1).ToString
                If vtx.Contains(zIdKey) Then
                    zoneGainMax = vtx(zIdKey)
                    zoneGainMin = dtx(zIdKey)
                Else
                    ' A zone with no output keeps the default range of 100 and -100.
                    zoneGainMax = ZONE_DEFAULT_MAX_VOL
                    zoneGainMin = ZONE_DEFAULT_MIN_VOL
                End If

                ' Only an actual difference from the stored value sets the flag, so a run that
                ' finds the same limits raises no event.
                If zoneMaxVols(i) <> zoneGainMax Then
                    zoneMaxVols(i) = zoneGainMax
                    bRoutingChanged = True
                End If

                If zoneMinVols(i) <> zoneGainMin Then
                    zoneMinVols(i) = zoneGainMin
                    bRoutingChanged = True
                End If
            Next

        Catch ex As Exception
            ' On any exception no event is raised, though limits already written to the arrays
            ' during this run keep their new values.
            bRoutingChanged = False
        Finally

            ' Restarting in Finally keeps the timer running after an early exit or an exception.
            tmrZoneSetVolLimits.Start()

            ' The event is raised only after the timer has been restarted, so a slow subscriber
            ' does not delay the next run.
            If bRoutingChanged Then
                RaiseEvent evOnDate()
            End If
        End Try
    End Sub


#End Region

End Class
