Imports System.Reflection

''' <summary>
''' The jobs of License, run through License itself. License keeps its file at
''' CommonApplicationData\(entry assembly's name, or License's own under the test runner)\License.dat;
''' each test starts without that file and removes it, with any key in it, at the end.
''' </summary>
Public Class LicenseTests
    Implements IDisposable

    ' The phrase License.vb signs licence keys with, used to make keys that License must refuse.
    Private Const LicensePhrase As String = "<LICENSE_SECRET_PHRASE>"
    ''' <summary>
    ''' There are eight feature flags, set on both ends so that index 0 and index 7 are covered, and
    ''' LicenseFeatures must give back the whole array.
    ''' </summary>
    Private Shared ReadOnly Features() As Boolean = {True, False, True, False, False, False, False, True}

    ''' <summary>
    ''' Under a test runner GetEntryAssembly can return Nothing, so the name falls back to License's
    ''' own assembly, matching where License keeps its file.
    ''' </summary>
    Private ReadOnly _dataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" &
        If(Assembly.GetEntryAssembly(), GetType(License).Assembly).GetName().Name
    Private ReadOnly _licenseFile As String = _dataPath & "\License.dat"
    ''' <summary>
    ''' Every instance made by Start is kept here so that Dispose can release all of them before the
    ''' file is removed.
    ''' </summary>
    Private ReadOnly _started As New List(Of License)

    Public Sub New()
        RemoveLicenseFile()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The instances are disposed first, and only then are the file and folder removed.
        For Each started In _started
            started.Dispose()
        Next
        RemoveLicenseFile()
    End Sub

    Private Sub RemoveLicenseFile()
        If File.Exists(_licenseFile) Then File.Delete(_licenseFile)
        ' The folder is deleted recursively, so anything License left beside License.dat goes with
        ' it.
        If Directory.Exists(_dataPath) Then Directory.Delete(_dataPath, True)
    End Sub

    ''' <summary>A License as the program starts it, disposed when the test ends.</summary>
    Private Function Start() As License
        ' Constructing a License is enough to create License.dat, as the first test checks.
        Dim started As New License()
        _started.Add(started)
        Return started
    End Function

    ''' <summary>Installs a 30-day key that License itself issues for this machine; returns the key.</summary>
    Private Shared Function InstallKey(lic As License) As String
        ' Validating the key also installs it, which the callers rely on for a licensed starting
        ' state.
        Dim key As String = lic.GenerateLicense(30, Features, lic.GenerateSerial(1))
        Assert.True(lic.ValidateLicense(key))
        Return key
    End Function

    ''' <summary>A 30-day key signed like License's own, but for the case that kind names.</summary>
    Private Shared Function RefusableKey(kind As String) As String
        ' The key is made with GSKL directly and License's own phrase, so it differs from a valid
        ' key only in what kind changes.
        Dim generator As New GSKL.Generate(New GSKL.SerialKeyConfiguration With {.Features = Features})
        generator.secretPhase = If(kind = "wrong phrase", "another phrase", LicensePhrase)
        ' Keys are bound to the machine code, so MachineCode + 1 gives a key for another machine.
        Dim machine As Integer = CInt(generator.MachineCode)
        Select Case kind
            Case "another machine" : Return generator.doKey(30, machine + 1)
            ' The key was created 31 days ago with a term of 30 days, so it expired one day ago.
            Case "expired" : Return generator.doKey(30, Date.Today.AddDays(-31), machine)
            ' The creation date is two days ahead, which must be refused even though the key is
            ' within its term.
            Case "created in the future" : Return generator.doKey(30, Date.Today.AddDays(2), machine)
            ' Any other kind, including "wrong phrase" with its changed phrase, is made like a
            ' normal key for this machine.
            Case Else : Return generator.doKey(30, machine)
        End Select
    End Function

    <Fact>
    Public Sub FirstStartCreatesTheLicenceFileAndReportsUnlicensed()
        Dim lic As License = Start()

        Assert.True(File.Exists(_licenseFile))
        ' A fresh file holds no key, so the state is unlicensed with an empty installation code
        ' and zero days left, and a second start that reads the file agrees.
        Assert.False(lic.isLicensed)
        Assert.Equal(String.Empty, lic.InstallationCode)
        Assert.Equal(0, lic.LicenseDaysLeft)
        Assert.False(Start().isLicensed)
    End Sub

    <Fact>
    Public Sub UnreadableLicenceFileReportsUnlicensed()
        Start()
        ' The bytes overwritten here are not a valid licence file. The next start must not throw
        ' and must report unlicensed.
        File.WriteAllBytes(_licenseFile, New Byte() {1, 2, 3})

        Assert.False(Start().isLicensed)
    End Sub

    <Fact>
    Public Sub GenerateSerialGivesAnInstallationCodeThatMapsBackToTheAppID()
        Dim lic As License = Start()

        ' 133 is 10000101: both ends of the bit-to-feature mapping.
        Dim code As String = lic.GenerateSerial(133)

        Assert.False(lic.RegistryError)
        Assert.Equal(133, lic.GetAppID(code))
        ' The code is stored, so a fresh start reads it back as its InstallationCode.
        Assert.Equal(code, Start().InstallationCode)
        ' A string that cannot be parsed as a code gives -1 rather than throwing.
        Assert.Equal(-1, lic.GetAppID("not an installation code"))
    End Sub

    <Fact>
    Public Sub LicenceKeyIsAcceptedKeptAndReadBackByTheNextStart()
        Dim lic As License = Start()
        Dim code As String = lic.GenerateSerial(1)
        Dim key As String = lic.GenerateLicense(30, Features, code)

        Assert.True(lic.ValidateLicense(key))
        Assert.True(lic.isLicensed)
        ' Disposing before the second start means the next instance reads only what was written to
        ' the file.
        lic.Dispose()

        Dim again As License = Start()
        Assert.True(again.isLicensed)
        Assert.Equal(key, again.LicenseCode)
        Assert.Equal(code, again.InstallationCode)
        ' A key made today with a term of 30 days gives 30 days left, a term of 30, and an expiry
        ' of today plus 30.
        Assert.Equal(30, again.LicenseDaysLeft)
        Assert.Equal(30, again.LicenseSetTime)
        Assert.Equal(30, again.GetTimeOfLicenseKey(key))
        Assert.Equal(Features, again.LicenseFeatures)
        Assert.Equal(Date.Today, again.LicenseCreationDate)
        Assert.Equal(Date.Today.AddDays(30), again.LicenseExpireDate)
        Dim created, expires As Date
        Assert.True(again.GetCreationDateOfLicensekey(key, created))
        Assert.True(again.GetExpireDateOfLicenseKey(key, expires))
        Assert.Equal(Date.Today, created)
        Assert.Equal(Date.Today.AddDays(30), expires)
        ' An installation code that cannot be parsed makes GenerateLicense return an empty string.
        Assert.Equal(String.Empty, again.GenerateLicense(30, Features, "not an installation code"))
    End Sub

    <Fact>
    Public Sub PermanentKeyReportsMinusOneDaysLeft()
        Dim lic As License = Start()

        ' A term of 0 days makes a permanent key.
        Assert.True(lic.ValidateLicense(lic.GenerateLicense(0, Features, lic.GenerateSerial(1))))

        ' Permanent keys report -1 days left, while LicenseSetTime still gives the 0 they were
        ' made with.
        Assert.Equal(-1, lic.LicenseDaysLeft)
        Assert.Equal(0, lic.LicenseSetTime)
    End Sub

    <Theory>
    <InlineData("another machine")>
    <InlineData("wrong phrase")>
    <InlineData("expired")>
    <InlineData("created in the future")>
    Public Sub RefusedKeyClearsTheStoredLicence(kind As String)
        Dim lic As License = Start()
        InstallKey(lic)

        ' A refused key also clears the key installed before, both in memory and in the file, as
        ' the next Start shows.
        Assert.False(lic.ValidateLicense(RefusableKey(kind)))

        Assert.False(lic.isLicensed)
        Assert.Equal(String.Empty, lic.LicenseCode)
        Assert.False(Start().isLicensed)
    End Sub

    <Fact>
    Public Sub CheckOnlyLeavesStateAndFileUnchanged()
        Dim lic As License = Start()
        Dim key As String = InstallKey(lic)
        Dim stored() As Byte = File.ReadAllBytes(_licenseFile)

        ' With checkOnly, an expired key is still refused, but the installed licence and the file
        ' bytes stay exactly as they were.
        Assert.False(lic.ValidateLicense(RefusableKey("expired"), checkOnly:=True))

        Assert.True(lic.isLicensed)
        Assert.Equal(key, lic.LicenseCode)
        Assert.Equal(stored, File.ReadAllBytes(_licenseFile))
    End Sub

    <Fact>
    Public Sub DeleteLicenseRemovesTheFileAndState()
        Dim lic As License = Start()
        InstallKey(lic)

        ' DeleteLicense removes the file and clears the installation code as well as the key.
        lic.DeleteLicense()

        Assert.False(File.Exists(_licenseFile))
        Assert.False(lic.isLicensed)
        Assert.Equal(String.Empty, lic.InstallationCode)
        Assert.Equal(String.Empty, lic.LicenseCode)
        Assert.False(Start().isLicensed)
    End Sub
End Class
