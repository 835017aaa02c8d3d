Imports System.Diagnostics
Imports System.IO
Imports System.Threading

''' <summary>
''' Starts the device stand-in (stubs/NEOdevice) under Mono on 127.0.0.1 with its shipped
''' installation file, on the ports VASbridge talks to (60000, triggers 62000), and stops it at the
''' end. A derived fixture may change the installation first. Lines written with Send act on the
''' device as its front panel would (emg/flt/dis/acsi on|off, event id start|stop).
''' </summary>
Public Class DeviceFixture
    Implements IDisposable

    Public Const Ip As String = "127.0.0.1"
    Private ReadOnly _process As Process

    Public Sub New()
        Me.New(Function(installation) installation)
    End Sub

    Protected Sub New(change As Func(Of String, String))
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(dir, "stubs", "NEOdevice", "device.txt"))
            dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim stub As String = Path.Combine(dir, "stubs", "NEOdevice")
        Dim installation As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Me.GetType.Name & ".txt")
        File.WriteAllText(installation, change(File.ReadAllText(Path.Combine(stub, "device.txt"))))

        _process = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}""", Path.Combine(stub, "bin", "Debug", "net48", "NEOdevice.exe"), installation)) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        Dim line As String = _process.StandardOutput.ReadLine()
        If line Is Nothing OrElse Not line.Contains("ready") Then
            Throw New InvalidOperationException("device stand-in did not start (ports 60000/62000 in use?): " & line)
        End If
    End Sub

    ''' <summary>A VASbridge connected to the stand-in, with the device's data current.</summary>
    Public Function Connect() As VASbridge
        Dim bridge As New VASbridge
        Assert.Equal(VASbridge.ERR_CODES.OK, bridge.fConnect(Ip, "VASbridge tests"))
        Assert.True(WaitFor(Function() bridge.OnDate))
        Return bridge
    End Function

    Public Sub Send(line As String)
        _process.StandardInput.WriteLine(line)
        _process.StandardInput.Flush()
        _process.StandardOutput.ReadLine() ' the stand-in's answer
    End Sub

    Public Shared Function WaitFor(condition As Func(Of Boolean), Optional ms As Integer = 5000) As Boolean
        Dim limit As Date = Now.AddMilliseconds(ms)
        Do Until condition()
            If Now > limit Then Return False
            Thread.Sleep(50)
        Loop
        Return True
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not _process.HasExited Then _process.Kill()
        _process.WaitForExit()
        _process.Dispose()
    End Sub

End Class
