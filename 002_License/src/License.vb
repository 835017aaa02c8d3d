' Keeps a license key tied to this machine in an encrypted License.dat file and watches it while
' the program runs. The public constructor loads that file through CheckLicense, which revalidates
' the stored key and writes the file again. It then starts a one-second timer and subscribes to
' system clock changes. GenerateSerial makes an installation code from an application id and the
' machine code, GenerateLicense turns a valid installation code into a license key, and
' ValidateLicense accepts such a key, stores it and saves the object. The timer and the
' time-change handler share lastTimeCheck, isDaylightSavingTime and clockTurnedBack to spot a
' clock set backwards, and raise evLicenseExpired on that or when revalidation fails.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.Win32
Imports System.Security
Imports System.Security.AccessControl
Imports System.Security.Principal

''' <summary>
''' BinaryFormatter writes this object into License.dat. Only _installationKey and _licenseKey are
''' saved; every other field is NonSerialized and is back at its default after loading.
''' </summary>
<Serializable()> _
Public Class License
    ''' <summary>
    ''' Raised by the timer handler. The timer has no SynchronizingObject, so subscribers are called
    ''' on a thread-pool thread.
    ''' </summary>
    <NonSerialized()> _
    Public Event evLicenseExpired()

    Private _installationKey As String = String.Empty
    Private _licenseKey As String = String.Empty
    <NonSerialized()> _
    Private _registryError As Boolean = False
    <NonSerialized()> _
    Private _licensed As Boolean = False

    <NonSerialized()> _
    Private WithEvents _tmrLicenseCheck As Timers.Timer
    <NonSerialized()> _
    Private isDaylightSavingTime As Boolean = False
    <NonSerialized()> _
    Private lastTimeCheck As Date
    <NonSerialized()> _
    Private clockTurnedBack As Boolean = False

    Public ReadOnly Property InstallationCode() As String
        Get
            On Error Resume Next
            Return _installationKey
        End Get
    End Property
    Public ReadOnly Property LicenseCode() As String
        Get
            On Error Resume Next
            Return _licenseKey
        End Get
    End Property
    Public ReadOnly Property RegistryError() As Boolean
        Get
            On Error Resume Next
            Return _registryError
        End Get
    End Property
    Public ReadOnly Property isLicensed() As Boolean
        Get
            On Error Resume Next
            Return _licensed
        End Get
    End Property
    ''' <summary>
    ''' Each license getter builds a new validator from the current _licenseKey, so it reflects the
    ''' key as it is now. This one returns eight False flags unless the key validates.
    ''' </summary>
    Public ReadOnly Property LicenseFeatures() As Boolean()
        Get
            On Error Resume Next
            Dim bFeatures(7) As Boolean

            Dim Validator As New GSKL.Validate
            Validator.secretPhase = "<LICENSE_SECRET_PHRASE>"
            Validator.Key = _licenseKey
            If Validator.IsValid Then
                bFeatures = Validator.Features
            End If
            Validator = Nothing

            Return bFeatures
        End Get
    End Property
    ''' <summary>
    ''' Returns 0 when the stored key does not validate.
    ''' </summary>
    Public ReadOnly Property LicenseSetTime() As Integer
        Get
            On Error Resume Next
            Dim iSetTime As Integer = 0
            Dim Validator As New GSKL.Validate
            Validator.secretPhase = "<LICENSE_SECRET_PHRASE>"
            Validator.Key = _licenseKey
            If Validator.IsValid Then
                iSetTime = Validator.SetTime
            End If
            Validator = Nothing
            Return iSetTime
        End Get
    End Property
    ''' <summary>
    ''' Returns -1 when the key's creation and expiry fall on the same day. ValidateLicense treats
    ''' that as no expiry, and the timer skips revalidation for it. An invalid key gives 0.
    ''' </summary>
    Public ReadOnly Property LicenseDaysLeft() As Integer
        Get
            On Error Resume Next
            Dim iDaysLeft As Integer = 0

            Dim Validator As New GSKL.Validate
            Validator.secretPhase = "<LICENSE_SECRET_PHRASE>"
            Validator.Key = _licenseKey
            If Validator.IsValid Then
                If Validator.CreationDate.Date = Validator.ExpireDate.Date Then
                    iDaysLeft = -1
                Else
                    iDaysLeft = Validator.DaysLeft
                End If
            Else
                iDaysLeft = 0
            End If
            Return iDaysLeft
        End Get
    End Property
    ''' <summary>
    ''' Nothing for a DateTime is DateTime.MinValue, so an invalid key returns that value. The same
    ''' holds for LicenseExpireDate.
    ''' </summary>
    Public ReadOnly Property LicenseCreationDate() As DateTime
        Get
            On Error Resume Next
            Dim dCreationDate As DateTime = Nothing

            Dim Validator As New GSKL.Validate
            Validator.secretPhase = "<LICENSE_SECRET_PHRASE>"
            Validator.Key = _licenseKey
            If Validator.IsValid Then
                dCreationDate = Validator.CreationDate
            Else
                dCreationDate = Nothing
            End If

            Return dCreationDate
        End Get
    End Property
    Public ReadOnly Property LicenseExpireDate() As DateTime
        Get
            On Error Resume Next
            Dim dExpireDate As DateTime = Nothing

            Dim Validator As New GSKL.Validate
            Validator.secretPhase = "<LICENSE_SECRET_PHRASE>"
            Validator.Key = _licenseKey
            If Validator.IsValid Then
                dExpireDate = Validator.ExpireDate
            Else
                dExpireDate = Nothing
            End If

            Return dExpireDate
        End Get
    End Property

    ''' <summary>
    ''' CheckLicense runs before the timer starts, so the first tick sees the loaded _licensed. The
    ''' clock snapshot is taken before the TimeChanged subscription, so the first clock change has
    ''' something to compare against.
    ''' </summary>
    Public Sub New()
        On Error Resume Next
        Common.EnsureInitialized()

        CheckLicense()

        lastTimeCheck = Now
        isDaylightSavingTime = TimeZoneInfo.Local.IsDaylightSavingTime(Now)
        _tmrLicenseCheck = New System.Timers.Timer
        _tmrLicenseCheck.Interval = 1000.0
        _tmrLicenseCheck.Enabled = True
        _tmrLicenseCheck.AutoReset = True

        AddHandler SystemEvents.TimeChanged, AddressOf hSystemTimeChanged
    End Sub

    ''' <summary>
    ''' Undoes what the constructor set up. The SystemEvents event is static and would otherwise
    ''' keep this instance reachable.
    ''' </summary>
    Public Sub Dispose()
        On Error Resume Next
        If _tmrLicenseCheck IsNot Nothing Then
            _tmrLicenseCheck.Stop()
            _tmrLicenseCheck.Dispose()
        End If

        RemoveHandler SystemEvents.TimeChanged, AddressOf hSystemTimeChanged

        MyBase.Finalize()
    End Sub

    ''' <summary>
    ''' Returns the new installation code, or an empty string when the machine code could not be
    ''' read. It also clears any license, and saves that reset state to License.dat.
    ''' </summary>
    Public Function GenerateSerial(ByVal AppID As Byte) As String
        On Error Resume Next
        Dim mStream As New MemoryStream, BF As New BinaryFormatter
        Dim SerialConfig As New GSKL.SerialKeyConfiguration
        Dim bFeatures(7) As Boolean
        Dim i As Integer = 7
        Do
            ' Bit i of AppID sets bFeatures(7 - i), so index 0 holds the highest bit. For example,
            ' AppID 5 (binary 00000101) sets bFeatures(5) and bFeatures(7). GetAppID reverses this
            ' mapping.
            If (AppID And Math.Pow(2, i)) Then
                bFeatures(7 - i) = True
            End If
            i -= 1
        Loop While i >= 0
        SerialConfig.Features = bFeatures
        Dim Generator As New GSKL.Generate(SerialConfig)
        Generator.secretPhase = "<SERIAL_SECRET_PHRASE>"
        _registryError = False
        Dim machineCode As String = Generator.MachineCode
        If Not (Generator.RegistryError) Then

            _registryError = False
            ' The installation code is built with zero time, a fixed 1900-01-01 date and the
            ' machine code. CInt needs machineCode to be numeric.
            _installationKey = Generator.doKey(0, New DateTime(1900, 1, 1), CInt(machineCode))
        Else
            _registryError = True
            _installationKey = String.Empty
        End If
        _licenseKey = String.Empty
        _licensed = False
        SerialConfig = Nothing
        Generator = Nothing

        ' ValidateLicense, CheckLicense and DeleteLicense use this same location: a folder named
        ' after the assembly under the common application data folder, holding License.dat.
        Dim dataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & My.Application.Info.AssemblyName
        If Not (Directory.Exists(dataPath)) Then Directory.CreateDirectory(dataPath)
        Dim licenseFile As String = dataPath & "\License.dat"

        Dim fs As Stream = File.Create(licenseFile)
        Dim fSecurity As New FileSecurity
        ' Grants the Everyone SID full control, so any account on the machine can later rewrite
        ' the file.
        fSecurity.AddAccessRule(New FileSystemAccessRule(New SecurityIdentifier(WellKnownSidType.WorldSid, Nothing), FileSystemRights.FullControl, AccessControlType.Allow))
        Dim fInfo As New FileInfo(licenseFile)
        fInfo.SetAccessControl(fSecurity)

        ' Two layers: the object is serialized into memory, that buffer is encrypted, and the
        ' resulting byte array is serialized again into the file. GetBuffer returns the whole
        ' internal buffer, which can be longer than the serialized data. CheckLicense undoes the
        ' layers in reverse order.
        BF.Serialize(mStream, Me)
        BF.Serialize(fs, Common.Encrypt(mStream.GetBuffer(), "<LICENSE_FILE_KEY>"))

        mStream.Close()
        fs.Close()

        mStream = Nothing
        fs = Nothing
        BF = Nothing

        Return _installationKey
    End Function

    ''' <summary>
    ''' serialKey must validate under the serial phrase. The new key carries timeLeft, the given
    ''' features and the machine code read from that serial. The result is an empty string when the
    ''' serial is invalid.
    ''' </summary>
    Public Function GenerateLicense(ByVal timeLeft As Integer, ByVal features() As Boolean, ByVal serialKey As String) As String
        On Error Resume Next
        Dim Validator As New GSKL.Validate
        Dim Licensekey As String = String.Empty

        Validator.secretPhase = "<SERIAL_SECRET_PHRASE>"
        Validator.Key = serialKey
        If Validator.IsValid Then
            Dim LicenseConfig As New GSKL.SerialKeyConfiguration
            LicenseConfig.Features = features
            Dim Generator As New GSKL.Generate(LicenseConfig)
            Generator.secretPhase = "<LICENSE_SECRET_PHRASE>"
            Licensekey = Generator.doKey(timeLeft, Validator.GetSerialKeyMachineCode)
            LicenseConfig = Nothing
            Generator = Nothing
        End If
        Validator = Nothing

        Return Licensekey
    End Function

    ''' <summary>
    ''' A key is accepted when it validates, matches this machine and either has no expiry or has
    ''' between 1 and SetTime days left. State is stored and the file rewritten except when
    ''' checkOnly is set and the key fails.
    ''' </summary>
    Public Function ValidateLicense(ByVal licenseKey As String, Optional ByVal checkOnly As Boolean = False) As Boolean
        On Error Resume Next
        Dim bTmpReturn As Boolean = False
        Dim mStream As New MemoryStream, BF As New BinaryFormatter

        Dim Validator As New GSKL.Validate
        Validator.secretPhase = "<LICENSE_SECRET_PHRASE>"
        Validator.Key = licenseKey
        If Validator.IsValid Then
            If Validator.IsOnRightMachine Then
                ' The same creation and expiry day means the key never expires.
                If Validator.CreationDate.Date = Validator.ExpireDate.Date Then
                    bTmpReturn = True
                ElseIf Validator.DaysLeft > 0 Then
                    ' A key must not have more days left than its own SetTime. With SetTime 30,
                    ' DaysLeft 31 is rejected and DaysLeft 30 passes. A DaysLeft of 0 or less is
                    ' rejected below.
                    If Validator.DaysLeft > Validator.SetTime Then
                        bTmpReturn = False
                    Else
                        bTmpReturn = True
                    End If
                Else
                    bTmpReturn = False
                End If
            Else
                bTmpReturn = False
            End If
        End If
        Validator = Nothing

        ' A valid key is stored and saved even when checkOnly is True. checkOnly only stops a
        ' failing key from clearing the current one.
        If bTmpReturn Then
            _licenseKey = licenseKey
            _licensed = True

            Dim dataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & My.Application.Info.AssemblyName
            If Not (Directory.Exists(dataPath)) Then Directory.CreateDirectory(dataPath)
            Dim licenseFile As String = dataPath & "\License.dat"

            Dim fs As Stream = File.Create(licenseFile)
            Dim fSecurity As New FileSecurity
            fSecurity.AddAccessRule(New FileSystemAccessRule(New SecurityIdentifier(WellKnownSidType.WorldSid, Nothing), FileSystemRights.FullControl, AccessControlType.Allow))
            Dim fInfo As New FileInfo(licenseFile)
            fInfo.SetAccessControl(fSecurity)

            BF.Serialize(mStream, Me)
            BF.Serialize(fs, Common.Encrypt(mStream.GetBuffer(), "<LICENSE_FILE_KEY>"))

            mStream.Close()
            fs.Close()

            mStream = Nothing
            fs = Nothing
            BF = Nothing
        ElseIf Not (checkOnly) Then
            _licenseKey = String.Empty
            _licensed = False

            Dim dataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & My.Application.Info.AssemblyName
            If Not (Directory.Exists(dataPath)) Then Directory.CreateDirectory(dataPath)
            Dim licenseFile As String = dataPath & "\License.dat"

            Dim fs As Stream = File.Create(licenseFile)
            Dim fSecurity As New FileSecurity
            fSecurity.AddAccessRule(New FileSystemAccessRule(New SecurityIdentifier(WellKnownSidType.WorldSid, Nothing), FileSystemRights.FullControl, AccessControlType.Allow))
            Dim fInfo As New FileInfo(licenseFile)
            fInfo.SetAccessControl(fSecurity)

            BF.Serialize(mStream, Me)
            BF.Serialize(fs, Common.Encrypt(mStream.GetBuffer(), "<LICENSE_FILE_KEY>"))

            mStream.Close()
            fs.Close()

            mStream = Nothing
            fs = Nothing
            BF = Nothing
        End If

        Return bTmpReturn
    End Function

    ''' <summary>
    ''' Deletes the whole data folder recursively, not just the file. A later CheckLicense, run by
    ''' the next construction, creates an empty License.dat again.
    ''' </summary>
    Public Sub DeleteLicense()
        On Error Resume Next
        Dim dataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & My.Application.Info.AssemblyName
        Dim licenseFile As String = dataPath & "\License.dat"

        If File.Exists(licenseFile) Then
            File.Delete(licenseFile)
        End If
        If Directory.Exists(dataPath) Then
            Directory.Delete(dataPath, True)
        End If

        _licensed = False
        _installationKey = String.Empty
        _licenseKey = String.Empty
        _registryError = False
    End Sub

    ''' <summary>
    ''' Reverses the bit mapping of GenerateSerial: index 0 adds 128 and index 7 adds 1, so flags 5
    ''' and 7 give 4 + 1 = 5. An invalid serial returns -1.
    ''' </summary>
    Public Function GetAppID(ByVal serialKey As String) As Integer
        On Error Resume Next
        Dim iTmpReturn As Integer = -1

        Dim bFeatures(7) As Boolean
        Dim Validator As New GSKL.Validate
        Validator.secretPhase = "<SERIAL_SECRET_PHRASE>"
        Validator.Key = serialKey
        Dim tmpAppID As Byte
        If Validator.IsValid Then
            bFeatures = Validator.Features

            For Counter As Integer = 0 To 7
                If bFeatures(Counter) Then
                    ' Eight flags add up to at most 255, which fits in the Byte.
                    tmpAppID += Math.Pow(2, 7 - Counter)
                End If
            Next
            iTmpReturn = tmpAppID
        End If
        Validator = Nothing

        Return iTmpReturn
    End Function

    ''' <summary>
    ''' Returns SetTime for a valid key, or -1 when the key is invalid or the validator throws.
    ''' </summary>
    Public Function GetTimeOfLicenseKey(ByVal LicenseKey As String) As Integer
        Dim iTmpReturn As Integer = -1
        Dim Validator As GSKL.Validate
        Try
            Validator = New GSKL.Validate
            Validator.secretPhase = "<LICENSE_SECRET_PHRASE>"
            Validator.Key = LicenseKey
            If Validator.IsValid Then
                iTmpReturn = Validator.SetTime
            End If

        Catch ex As Exception

        Finally
            Validator = Nothing
        End Try

        Return iTmpReturn
    End Function
    ''' <summary>
    ''' Returns False only when the key fails validation. An exception is caught and the function
    ''' still returns True, with creationDate left as the caller passed it.
    ''' </summary>
    Public Function GetCreationDateOfLicensekey(ByVal LicenseKey As String, ByRef creationDate As Date) As Boolean
        Dim Validator As GSKL.Validate
        Try
            Validator = New GSKL.Validate
            Validator.secretPhase = "<LICENSE_SECRET_PHRASE>"
            Validator.Key = LicenseKey
            If Not Validator.IsValid Then Return False
            creationDate = Validator.CreationDate
        Catch ex As Exception

        Finally
            Validator = Nothing
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Follows the same contract as GetCreationDateOfLicensekey, but fills in the expiry date.
    ''' </summary>
    Public Function GetExpireDateOfLicenseKey(ByVal LicenseKey As String, ByRef expireDate As Date) As Boolean
        Dim Validator As GSKL.Validate
        Try
            Validator = New GSKL.Validate
            Validator.secretPhase = "<LICENSE_SECRET_PHRASE>"
            Validator.Key = LicenseKey
            If Not Validator.IsValid Then Return False
            expireDate = Validator.ExpireDate
        Catch ex As Exception

        Finally
            Validator = Nothing
        End Try

        Return True
    End Function

#Region "Private members"
    ''' <summary>
    ''' Creates an instance without loading the file, starting the timer or subscribing to events.
    ''' CheckLicense needs it to write an empty license, because calling the public constructor
    ''' there would call CheckLicense again.
    ''' </summary>
    Private Sub New(ByVal dummy As Boolean)
        On Error Resume Next
    End Sub
    ''' <summary>
    ''' Loads License.dat when it exists and revalidates its key. Otherwise it creates the file
    ''' holding empty keys. Either way _licensed ends with the result.
    ''' </summary>
    Private Function CheckLicense() As Boolean
        On Error Resume Next
        Dim bTmpReturn As Boolean = False
        Dim tmpLicense As License = Nothing
        Dim fs As Stream, BF As BinaryFormatter, mStream As MemoryStream

        Dim dataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & My.Application.Info.AssemblyName
        If Not (Directory.Exists(dataPath)) Then Directory.CreateDirectory(dataPath)
        Dim licenseFile As String = dataPath & "\License.dat"

        If File.Exists(licenseFile) Then
            mStream = New MemoryStream
            BF = New BinaryFormatter
            ' The binder lets only Byte() and License be deserialized; any other type name in the
            ' file throws.
            BF.Binder = New LicenseFileBinder
            fs = File.OpenRead(licenseFile)
            ' The outer layer is a serialized byte array. It is decrypted, and the License inside
            ' is deserialized from memory.
            Dim tmpData() As Byte = Common.Decrypt(BF.Deserialize(fs), "<LICENSE_FILE_KEY>")
            mStream.Write(tmpData, 0, tmpData.Length)
            mStream.Position = 0
            ' Deserialization runs no constructor, so tmpLicense has no timer and no event
            ' subscription to clean up.
            tmpLicense = BF.Deserialize(mStream)
            mStream.Close()
            fs.Close()

            _installationKey = tmpLicense.InstallationCode
            ' Only the stored license key is checked. ValidateLicense also sets _licenseKey and
            ' _licensed, writes the file again, and clears an invalid key.
            bTmpReturn = Me.ValidateLicense(tmpLicense.LicenseCode)
            tmpLicense.Dispose()
            tmpLicense = Nothing

            mStream = Nothing
            fs = Nothing
            tmpData = Nothing
            BF = Nothing
        Else
            mStream = New MemoryStream
            BF = New BinaryFormatter
            fs = File.Create(licenseFile)
            Dim fSecurity As New FileSecurity
            fSecurity.AddAccessRule(New FileSystemAccessRule(New SecurityIdentifier(WellKnownSidType.WorldSid, Nothing), FileSystemRights.FullControl, AccessControlType.Allow))
            Dim fInfo As New FileInfo(licenseFile)
            fInfo.SetAccessControl(fSecurity)

            ' The private constructor leaves both keys empty, so a first run starts unlicensed.
            tmpLicense = New License(True)

            _installationKey = tmpLicense.InstallationCode
            _licenseKey = tmpLicense.LicenseCode

            bTmpReturn = False

            BF.Serialize(mStream, tmpLicense)
            BF.Serialize(fs, Common.Encrypt(mStream.GetBuffer(), "<LICENSE_FILE_KEY>"))

            mStream.Close()
            fs.Close()

            mStream = Nothing
            fs = Nothing
            BF = Nothing

            tmpLicense.Dispose()
            tmpLicense = Nothing
        End If
        _licensed = bTmpReturn

        Return bTmpReturn
    End Function

    ''' <summary>
    ''' Runs only while licensed. A clock flagged as turned back deletes the license. Otherwise it
    ''' refreshes the clock snapshot and revalidates the key when the days left look wrong.
    ''' </summary>
    Private Sub _tmrLicenseCheck_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _tmrLicenseCheck.Elapsed
        _tmrLicenseCheck.Stop()

        Try
            If isLicensed Then
                If clockTurnedBack Then
                    ' DeleteLicense runs before the event, so handlers already see isLicensed as
                    ' False.
                    DeleteLicense()
                    RaiseEvent evLicenseExpired()
                    clockTurnedBack = False
                Else
                    Dim iDaysLeft As Integer = LicenseDaysLeft
                    isDaylightSavingTime = TimeZoneInfo.Local.IsDaylightSavingTime(Now)
                    lastTimeCheck = Now
                    ' -1 (no expiry) skips revalidation. 0 means expired or invalid, and a count
                    ' above SetTime is inconsistent. ValidateLicense without checkOnly clears the
                    ' key when it fails.
                    If iDaysLeft = 0 Or iDaysLeft > LicenseSetTime Then
                        If Not (ValidateLicense(LicenseCode)) Then
                            RaiseEvent evLicenseExpired()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        _tmrLicenseCheck.Start()
    End Sub
    ''' <summary>
    ''' Only compares the clock with the snapshot and sets clockTurnedBack. The timer acts on that
    ''' flag on its next tick.
    ''' </summary>
    Private Sub hSystemTimeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim isDST As Boolean = isDaylightSavingTime
            Dim lastCheck As Date = lastTimeCheck
            Dim isDSTNow As Boolean = TimeZoneInfo.Local.IsDaylightSavingTime(Now)
            Dim dNow As Date = Now

            ' Only licenses with a SetTime above zero are guarded. This handler never looks at a
            ' forward clock change.
            If isLicensed And (LicenseSetTime > 0) Then
                If dNow < lastCheck Then
                    ' A backward jump that leaves summer time and measures exactly 3599 seconds is
                    ' ignored. For example, a last check at 03:00:00 summer time followed by a
                    ' clock of 02:00:01 winter time. Any other backward jump sets the flag.
                    If (Not isDSTNow) And isDST Then
                        'summer/winter time change (-1 hour). OK
                        'Normaly end of October
                        If DateDiff(DateInterval.Second, dNow, lastCheck) = 3599 Then
                            'clock set back 1 hour, not a problem
                        Else
                            clockTurnedBack = True
                        End If
                    Else
                        ' A backward jump that does not leave summer time is treated as tampering.
                        clockTurnedBack = True
                    End If

                End If

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Only CheckLicense uses this binder, when reading License.dat.
    ''' </summary>
    Private NotInheritable Class LicenseFileBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            If typeName = GetType(Byte()).FullName Then Return GetType(Byte())
            If typeName = GetType(License).FullName Then Return GetType(License)
            ' Stops the load for any type other than the two expected ones. CheckLicense's On
            ' Error Resume Next then carries on past the failure.
            Throw New System.Runtime.Serialization.SerializationException("Unexpected type in license file: " & typeName)
        End Function
    End Class

#End Region

End Class
