Imports Res = NEOcontrol.My.Resources.Resources
Imports System.Reflection

''' <summary>
''' Starts the program's main window the way Main does after the licence check and the splash, with
''' the device stand-in on loopback, and drives its modal windows.
''' </summary>
Friend Module Program

    Friend ReadOnly AppData As String = Path.Combine(Path.GetTempPath(), "neocontrol-tests")
    Private prepared As Boolean = False

    Friend Sub Prepare()
        If prepared Then Return
        ' Main's paths are read once, from the user's app-data folder: point it at a folder of the tests.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", AppData)
        Main.aLanguageOptions = New String() {"en-US", "es-ES", "fr-FR", "de-DE", "it-IT", "tr-TR", "sk-SK", "ru-RU"}
        Main.sLanguageSelected = "en-US"
        Main.aLanguageOptionsTexts = New String() {Res.LanguageEnglish, Res.LanguageSpanish, Res.LanguageFrench, Res.LanguageGerman, Res.LanguageItalian, Res.LanguageTurkish, Res.LanguageSlovak, Res.LanguageRussian}
        OEM.pProcessOEMdataFiles()
        Main._license = New License.License
        ' Device discovery goes to this machine only (the setting's default is the limited broadcast address).
        Global.NEOcontrol.My.MySettings.Default("DiscoveryAddress") = "127.0.0.1"
        prepared = True
    End Sub

    ''' <summary>Opens the main window; without a saved layout it starts from the startup layout.</summary>
    Friend Function StartMainForm(Optional keepSavedLayout As Boolean = False) As MainForm
        Prepare()
        If Not keepSavedLayout AndAlso File.Exists(Main.cDEFAULT_LAYOUT_FILE_FULLPATH) Then File.Delete(Main.cDEFAULT_LAYOUT_FILE_FULLPATH)
        Main.frmMain = New MainForm With {.Icon = OEM.cIMG_APP_ICON}
        Main.frmMain.Show()
        Return Main.frmMain
    End Function

    Friend Sub WaitFor(condition As Func(Of Boolean), Optional what As String = "condition", Optional timeoutMs As Integer = 20000)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until condition()
            If sw.ElapsedMilliseconds > timeoutMs Then Assert.True(False, "timed out waiting for " & what)
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Friend Sub Pump(ms As Integer)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do While sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Runs action; each modal window it opens, in turn, is handed to the next answer, which must close
    ''' it. Returns the windows' messages (message boxes) or titles.
    ''' </summary>
    Friend Function WithModals(action As Action, ParamArray answers() As Action(Of Form)) As List(Of String)
        Dim texts As New List(Of String)
        Dim answered As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim f As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Modal AndAlso x.Visible AndAlso Not answered.Contains(x))
                               If f Is Nothing OrElse texts.Count >= answers.Length Then Return
                               answered.Add(f)
                               Dim text As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                               texts.Add(If(text Is Nothing, f.Text, CStr(text.GetValue(f))))
                               answers(texts.Count - 1)(f)
                           End Sub
        t.Start()
        action()
        t.Stop()
        Return texts
    End Function

    ''' <summary>Raises a protected On... method of a control or tool strip item, as the mouse or keyboard would.</summary>
    Friend Sub Raise(target As Object, method As String, e As EventArgs)
        target.GetType.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {e.GetType}, Nothing).Invoke(target, New Object() {e})
    End Sub

    Friend Function Member(target As Object, name As String) As Object
        Dim t As Type = target.GetType
        Dim f As FieldInfo = t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        If f IsNot Nothing Then Return f.GetValue(target)
        Return t.GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    ''' <summary>The colour the screen (the X server) shows at a point of a control.</summary>
    Friend Function ScreenPixel(c As Control, p As Point) As Color
        Using shot As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(shot)
            g.CopyFromScreen(c.PointToScreen(p), Point.Empty, New Size(1, 1))
            Return shot.GetPixel(0, 0)
        End Using
    End Function

    Friend Function CentrePixel(img As Image) As Color
        Return DirectCast(img, Bitmap).GetPixel(img.Width \ 2, img.Height \ 2)
    End Function

End Module

''' <summary>A test on the main window: a fresh device stand-in and window for each test, closed after it.</summary>
Public MustInherit Class MainWindowTest
    Implements IDisposable

    Friend ReadOnly device As DeviceStandIn
    Friend ReadOnly frm As MainForm

    Protected Sub New()
        device = New DeviceStandIn
        frm = Program.StartMainForm()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not frm.IsDisposed Then frm.Close()
        frm.Dispose()
        device.Dispose()
    End Sub

End Class

''' <summary>The device stand-in (stubs/NEOdevice) on 127.0.0.1:60000, fresh from its data file.</summary>
Friend NotInheritable Class DeviceStandIn
    Implements IDisposable

    Private ReadOnly proc As Process
    Private ready As Boolean = False

    Friend Sub New()
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NEOdevice.exe") & """") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True, .RedirectStandardError = True}
        proc = Process.Start(psi)
        AddHandler proc.OutputDataReceived, Sub(sender, e) If e.Data IsNot Nothing AndAlso e.Data.Contains("ready") Then ready = True
        proc.BeginOutputReadLine()
        proc.BeginErrorReadLine()
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until ready OrElse proc.HasExited OrElse sw.ElapsedMilliseconds > 10000
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(ready, "the device stand-in did not start (is 127.0.0.1:60000 taken?)")
    End Sub

    ''' <summary>A line on the stand-in's input, e.g. "emg on".</summary>
    Friend Sub Send(line As String)
        proc.StandardInput.WriteLine(line)
        proc.StandardInput.Flush()
    End Sub

    Friend Sub Dispose() Implements IDisposable.Dispose
        If proc.HasExited Then Return
        Send("quit")
        If Not proc.WaitForExit(5000) Then proc.Kill()
        proc.WaitForExit()
    End Sub

End Class
